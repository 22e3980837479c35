/*
 * Scans a set of inbox folders under a configured base path for spreadsheet and CSV files, loads
 * each file's rows into database staging tables, and then moves every processed file into a
 * Complete or Failed subfolder. InsertData drives a fixed order: it resolves BasePath, creates the
 * folders, creates the staging database objects, and then processes the 24Q employee, 24Q
 * deductee, 26Q, 27Q, 27EQ and challan folders one after another. For each file, a folder loop
 * calls BaseDALC.SetExcelParameters with the file path and checks the static connection string and
 * sheet name before running an upload method that takes no file argument. Uploads take one of two
 * routes. Some serialise the rows through JSON into typed objects for Party_BLL.InsertPartyMaster.
 * Others concatenate multi-row INSERT text and send it to Party_DALC in batches of 1000. Before
 * insert, negative amounts are netted against matching positive rows.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Xml;
using System.IO;
using System.Text;
using System.Threading;
using Microsoft.VisualBasic;
using BrasatiaException;
using Newtonsoft.Json;


namespace TDS_WindowsService
{
    /// <summary>
    /// A single instance carries per-pass state in its fields. BasePath is set once at the start,
    /// while FileName and FileCount are rewritten as each folder and file is processed. The upload
    /// methods read FileName only for log lines. Their input comes from the static BaseDALC
    /// settings that the folder loop sets just before each call. Because fields and static state
    /// are overwritten per file, the methods here run strictly one after another.
    /// </summary>
    class InsertDataFromExlCSV
    {
        /// <summary>
        /// Root folder under which every inbox lives. GetBasePath sets it, and everything else only
        /// reads it. Paths are joined by string concatenation that mixes '/', '//' and '\\'
        /// separators, and Windows file APIs treat these alike.
        /// </summary>
        String BasePath = "";
        /// <summary>
        /// Name, without directory, of the file being processed now. Each folder loop sets it
        /// before calling the upload method. The loop then reuses it to build the source and
        /// Complete paths for the move, so it must not change between the upload and the move.
        /// </summary>
        String FileName = "";
        /// <summary>
        /// Reset to zero at the start of every folder loop and incremented for every matched file,
        /// including files skipped for a blank connection string or sheet name. Only the zero case
        /// is acted on, to log that a folder had no files.
        /// </summary>
        private int FileCount;
        /// <summary>
        /// Receives the out argument of Party_BLL.InsertPartyMaster in the JSON-based upload paths.
        /// It is read only when that call returns false, to log its DatabaseError text.
        /// </summary>
        private BrasatiaException.BrasatiaException webex;
        private Guid randm = Guid.NewGuid();

        /// <summary>
        /// One full pass over all inboxes. GetBasePath must run first because every later path is
        /// built from BasePath. CreateDatabase runs before any upload so the staging tables and
        /// procedures exist when rows arrive. A failing file only sends that file to its Failed
        /// folder, and the other folders still run. An exception that escapes a folder loop ends
        /// the whole pass, for example DirectoryInfo.GetFiles on an inbox directory that does not
        /// exist.
        /// </summary>
        public void InsertData()
        {
            UtilityFunction.WriteErrorLog("Excel DATA INSERT : CALLED");

            // The returned string is ignored. What matters is the side effect on the BasePath
            // field.
            GetBasePath();
            CreateRespectiveFolders();
            CreateDatabase();

            // The 24Q employee and deductee folders are handled before the 26Q, 27Q, 27EQ and
            // challan folders. Each call is independent, and none of them reads results from
            // another.
            Insert_24PartyData();
            Insert_24DeducteeData();

            Insert_PartyData();
            Insert_27PartyData();
            // Despite its name, Insert_28PartyData reads the 27EQ_Party folder and writes
            // tds_28partymaster rows.
            Insert_28PartyData();
            Insert_ChallanData();
            UtilityFunction.WriteErrorLog("Excel DATA INSERT : END");

        }

        /// <summary>
        /// Makes sure the staging database, its staging tables and their stored procedures exist,
        /// logging each step. Every Party_BLL call returns a bool that is only logged, so nothing
        /// here stops InsertData from going on to the uploads. Each procedure step runs only when
        /// its own table step returned true. All table and procedure steps are skipped when
        /// CreateStagingDatabase returns false. The table steps do not depend on one another, so a
        /// failure for one return type still lets the others be created.
        /// </summary>
        private void CreateDatabase()
        {
            Party_BLL objParty_BLL = new Party_BLL();
            if (objParty_BLL.CreateStagingDatabase())
            {
                UtilityFunction.WriteErrorLog("Staging Database Available");
                // Create24StagingProceedure is called here and again after the deductee table
                // below, so it can run twice per pass. The second call is made whenever the
                // deductee table step succeeds, whatever happened here.
                if (objParty_BLL.Create24StagingTable())
                {
                    UtilityFunction.WriteErrorLog("StagingTable Available");
                    if (objParty_BLL.Create24StagingProceedure())
                    {
                        UtilityFunction.WriteErrorLog("StagingProc Created.");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("CreateStagingTable Returns false");
                }

                // The deductee table has no procedure call of its own. Its success branch reuses
                // Create24StagingProceedure.
                if (objParty_BLL.Create24DeducteeStagingTable())
                {
                    UtilityFunction.WriteErrorLog("StagingTable Available");
                    if (objParty_BLL.Create24StagingProceedure())
                    {
                        UtilityFunction.WriteErrorLog("StagingProc Created.");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("CreateStagingTable Returns false");
                }



                // 26Q staging table and its procedure, the ones the tds_partymaster inserts depend
                // on.
                if (objParty_BLL.CreateStagingTable())
                {
                    UtilityFunction.WriteErrorLog("StagingTable Available");
                    if (objParty_BLL.CreateStagingProceedure())
                    {
                        UtilityFunction.WriteErrorLog("StagingProc Created.");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("CreateStagingTable Returns false");
                }
                // 27Q staging table and procedure. Create27StagingProceedure is also called by the
                // StagingProc1.xml block at the end of this method.
                if (objParty_BLL.Create27StagingTable())
                {
                    UtilityFunction.WriteErrorLog("27StagingTable Available");
                    if (objParty_BLL.Create27StagingProceedure())
                    {
                        UtilityFunction.WriteErrorLog("27StagingProc Created.");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Create27StagingTable Returns false");
                }
                // For the 27EQ data, the table step is followed by Update28StagingTable. The
                // procedure is created only when both the table and the update steps return true.
                if (objParty_BLL.Create28StagingTable())
                {
                    UtilityFunction.WriteErrorLog("28StagingTable Available");
                    if (objParty_BLL.Update28StagingTable())
                    {
                        UtilityFunction.WriteErrorLog("28StagingTable Updated.");
                        if (objParty_BLL.Create28StagingProceedure())
                        {
                            UtilityFunction.WriteErrorLog("28StagingProc Created.");
                        }
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Create28StagingTable Returns false");
                }

                // The challan staging table has no procedure step in this method.
                if (objParty_BLL.CreateChallanStagingTable())
                {
                    UtilityFunction.WriteErrorLog("ChallanStagingTable Available");
                    
                }
                else
                {
                    UtilityFunction.WriteErrorLog("CreateChallanStagingTable Returns false");
                }
            }
            else
            {
                // When the database cannot be created, every table and procedure step above is
                // skipped. The uploads still run and will fail inside their own calls.
                UtilityFunction.WriteErrorLog("CreateStagingDatabase Returns false");
            }
            // A StagingProc1.xml file in the Config folder acts as a one-shot trigger. It
            // overwrites StagingProc.xml and is deleted, and then the staging procedure is dropped
            // and Create27StagingProceedure is called. The trigger is deleted before the procedure
            // calls, so if those calls throw, the empty catch absorbs the exception and the next
            // pass does not repeat the work. This block runs whether or not the database steps
            // above succeeded.
            if (System.IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory + "/Config/StagingProc1.xml"))
            {
                try
                {
                    System.IO.File.Copy(System.AppDomain.CurrentDomain.BaseDirectory + "/Config/StagingProc1.xml", System.AppDomain.CurrentDomain.BaseDirectory + "/Config/StagingProc.xml", true);
                    System.IO.File.Delete(System.AppDomain.CurrentDomain.BaseDirectory + "/Config/StagingProc1.xml");
                    objParty_BLL.DeleteStagingProceedure();
                    objParty_BLL.Create27StagingProceedure();
                }
                catch (Exception)
                {

                }
            }


        }

        #region 26Q

        /// <summary>
        /// Sends every spreadsheet or CSV in the 26Q_Party folder through
        /// UploadPartyData_Excel_To_Staging_New and then moves it. On success the file goes to
        /// CompleteParty; on failure it goes to FailedParty. Files are handled one at a time, in
        /// the order GetFiles returns them. FileName and the static BaseDALC settings are
        /// overwritten for each file, so this loop must not run alongside another folder loop.
        /// </summary>
        private void Insert_PartyData()
        {
            FileCount = 0;
            UtilityFunction.WriteErrorLog("UPLOAD PARTY MASTER DATA : EXCEL FORMAT : Begin");
            // The extension test is a case-sensitive EndsWith on six spellings: .xlsx, .xls and
            // .csv in lower case and in all capitals. Mixed-case names such as 'Book.Xlsx' or
            // 'data.Csv' are not picked up and remain in the inbox. The same filter is repeated in
            // every folder loop below.
            var allFiles = new DirectoryInfo(BasePath + "//26Q_Party").GetFiles().Where(t => t.FullName.EndsWith(".xlsx") || t.FullName.EndsWith(".xls") || t.FullName.EndsWith(".XLS") || t.FullName.EndsWith(".csv") || t.FullName.EndsWith(".XLSX") || t.FullName.EndsWith(".CSV")).ToArray();


            foreach (var file in allFiles)
            {
                // Incremented before the blank check, so a file that is skipped still makes
                // FileCount non-zero and suppresses the 'no file found' log.
                FileCount = FileCount + 1;

                FileName = file.Name;
                // Loads the static BaseDALC values for this file. The connection string and sheet
                // name tested next are read back from BaseDALC after this call.
                BaseDALC.SetExcelParameters(file.FullName);
                // If the connection string or sheet name is blank, the file is skipped without
                // being moved. It stays in the inbox and is picked up again on the next pass.
                if (string.IsNullOrEmpty(BaseDALC._ExcelApplicationString) || string.IsNullOrEmpty(BaseDALC._ExcelSheetName))
                {
                    UtilityFunction.WriteErrorLog("Excel Application String or Sheet is not found  (Blank)");
                    continue;
                }

                // Builds the base name for the failed copy. It is FailedParty\ followed by a stamp
                // in ddMMyyyyhhmmsstt form (day, month, year, 12-hour clock, seconds, AM/PM), then
                // '_', then the lower-cased file name without extension. For example,
                // 'Vendors.XLSX' gives '<stamp>_vendors', and a failed file ends up as
                // '<stamp>_vendors.xlsx'.
                string strErr = BasePath + "\\26Q_Party\\FailedParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + Path.GetFileNameWithoutExtension(file.FullName.ToLower());

                // Written to static BaseDALC state before the upload runs, and replaced by the
                // next file's path on the next iteration.
                BaseDALC._ExcelErrorLogPath = strErr;
                // On true, the file is moved to CompleteParty under a fresh stamp with its
                // original name and case. On false, it is moved to the FailedParty path built
                // above, with a lower-cased extension. The two stamps are taken at different
                // moments, so they can differ. If the move throws, MoveExcelFile logs the error
                // and the file stays in the inbox.
                if (UploadPartyData_Excel_To_Staging_New())
                {
                    MoveExcelFile(BasePath + "\\26Q_Party\\" + FileName, BasePath + "\\26Q_Party\\CompleteParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + FileName);
                }
                else
                {
                    MoveExcelFile(BasePath + "\\26Q_Party\\" + FileName, strErr + Path.GetExtension(file.FullName.ToLower()));
                }
            }
            // FileCount stays at zero only when the extension filter matched nothing in the
            // folder.
            if (FileCount == 0)
            {
                UtilityFunction.WriteErrorLog("NO PARTY MASTER FILE FOUND");
            }
            UtilityFunction.WriteErrorLog("UPLOAD PARTY MASTER DATA : EXCEL FORMAT : End" + Environment.NewLine);

        }


        #endregion


        #region 24Q Deductee
        /// <summary>
        /// Same flow as the 26Q loop, applied to the 24Q_Deductee folder and
        /// Upload24Q_Deductee_Data_Excel_To_Staging_New. Finished files go to CompleteParty and
        /// failed files to FailedParty inside 24Q_Deductee.
        /// </summary>
        private void Insert_24DeducteeData()
        {
            FileCount = 0;
            UtilityFunction.WriteErrorLog("UPLOAD 24 DEDUCTEE DATA : EXCEL FORMAT : Begin");
            var allFiles = new DirectoryInfo(BasePath + "//24Q_Deductee").GetFiles().Where(t => t.FullName.EndsWith(".xlsx") || t.FullName.EndsWith(".xls") || t.FullName.EndsWith(".XLS") || t.FullName.EndsWith(".csv") || t.FullName.EndsWith(".XLSX") || t.FullName.EndsWith(".CSV")).ToArray();


            foreach (var file in allFiles)
            {
                FileCount = FileCount + 1;

                FileName = file.Name;
                BaseDALC.SetExcelParameters(file.FullName);
                if (string.IsNullOrEmpty(BaseDALC._ExcelApplicationString) || string.IsNullOrEmpty(BaseDALC._ExcelSheetName))
                {
                    UtilityFunction.WriteErrorLog("Excel Application String or Sheet is not found  (Blank)");
                    continue;
                }

                // Failed deductee files use the same stamp-plus-lowercase naming as the 26Q loop,
                // under 24Q_Deductee\FailedParty.
                string strErr = BasePath + "\\24Q_Deductee\\FailedParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + Path.GetFileNameWithoutExtension(file.FullName.ToLower());

                BaseDALC._ExcelErrorLogPath = strErr;
                // The deductee upload returns false on any exception, including a file-in-use
                // condition. Such a file is moved to FailedParty rather than left for the next
                // pass.
                if (Upload24Q_Deductee_Data_Excel_To_Staging_New())
                {
                    MoveExcelFile(BasePath + "\\24Q_Deductee\\" + FileName, BasePath + "\\24Q_Deductee\\CompleteParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + FileName);
                }
                else
                {
                    MoveExcelFile(BasePath + "\\24Q_Deductee\\" + FileName, strErr + Path.GetExtension(file.FullName.ToLower()));
                }
            }
            if (FileCount == 0)
            {
                UtilityFunction.WriteErrorLog("NO 24 DEDUCTEE FILE FOUND");
            }
            UtilityFunction.WriteErrorLog("UPLOAD 24 DEDUCTEE DATA : EXCEL FORMAT : End" + Environment.NewLine);

        }


        #endregion

        #region 24Q Employee
        /// <summary>
        /// Same flow as the 26Q loop, applied to the 24Q_Party folder and
        /// Upload24PartyData_Excel_To_Staging_New, which writes tds_24partymaster rows.
        /// </summary>
        private void Insert_24PartyData()
        {
            FileCount = 0;
            UtilityFunction.WriteErrorLog("UPLOAD 24 PARTY MASTER DATA : EXCEL FORMAT : Begin");
            var allFiles = new DirectoryInfo(BasePath + "//24Q_Party").GetFiles().Where(t =>  t.FullName.EndsWith(".xlsx") || t.FullName.EndsWith(".xls") || t.FullName.EndsWith(".XLS") || t.FullName.EndsWith(".csv") || t.FullName.EndsWith(".XLSX") || t.FullName.EndsWith(".CSV")).ToArray();


            foreach (var file in allFiles)
            {

                FileCount = FileCount + 1;

                FileName = file.Name;
                BaseDALC.SetExcelParameters(file.FullName);
                if (string.IsNullOrEmpty(BaseDALC._ExcelApplicationString) || string.IsNullOrEmpty(BaseDALC._ExcelSheetName))
                {
                    UtilityFunction.WriteErrorLog("Excel Application String or Sheet is not found  (Blank)");
                    continue;
                }

                // Failed 24Q employee files go to 24Q_Party\FailedParty with the stamped
                // lower-case name.
                string strErr = BasePath + "\\24Q_Party\\FailedParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + Path.GetFileNameWithoutExtension(file.FullName.ToLower());

                BaseDALC._ExcelErrorLogPath = strErr;
                if (Upload24PartyData_Excel_To_Staging_New())
                {
                    MoveExcelFile(BasePath + "\\24Q_Party\\" + FileName, BasePath + "\\24Q_Party\\CompleteParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + FileName);
                }
                else
                {
                    MoveExcelFile(BasePath + "\\24Q_Party\\" + FileName, strErr + Path.GetExtension(file.FullName.ToLower()));
                }
            }
            if (FileCount == 0)
            {
                UtilityFunction.WriteErrorLog("NO 24 PARTY MASTER FILE FOUND");
            }
            UtilityFunction.WriteErrorLog("UPLOAD 24 PARTY MASTER DATA : EXCEL FORMAT : End" + Environment.NewLine);

        }


        #endregion


        #region 27Q

        /// <summary>
        /// Same flow as the 26Q loop, applied to the 27Q_Party folder. The upload here goes through
        /// Upload27PartyData_Excel_To_Staging, the JSON-based path that hands typed objects to
        /// Party_BLL.InsertPartyMaster.
        /// </summary>
        private void Insert_27PartyData()
        {
            FileCount = 0;
            UtilityFunction.WriteErrorLog("UPLOAD 27PARTY MASTER DATA : EXCEL FORMAT : Begin");
            var allFiles = new DirectoryInfo(BasePath + "//27Q_Party").GetFiles().Where(t => t.FullName.EndsWith(".xlsx") || t.FullName.EndsWith(".xls") || t.FullName.EndsWith(".XLS") || t.FullName.EndsWith(".csv") || t.FullName.EndsWith(".XLSX") || t.FullName.EndsWith(".CSV")).ToArray();


            foreach (var file in allFiles)
            {
                FileCount = FileCount + 1;

                FileName = file.Name;
                BaseDALC.SetExcelParameters(file.FullName);
                if (string.IsNullOrEmpty(BaseDALC._ExcelApplicationString) || string.IsNullOrEmpty(BaseDALC._ExcelSheetName))
                {
                    UtilityFunction.WriteErrorLog("27Excel Application String or Sheet is not found  (Blank)");
                    continue;
                }

                // Failed 27Q files go to 27Q_Party\FailedParty with the stamped lower-case name.
                string strErr = BasePath + "\\27Q_Party\\FailedParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + Path.GetFileNameWithoutExtension(file.FullName.ToLower());

                BaseDALC._ExcelErrorLogPath = strErr;
                if (Upload27PartyData_Excel_To_Staging())
                {
                    MoveExcelFile(BasePath + "\\27Q_Party\\" + FileName, BasePath + "\\27Q_Party\\CompleteParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + FileName);
                }
                else
                {
                    MoveExcelFile(BasePath + "\\27Q_Party\\" + FileName, strErr + Path.GetExtension(file.FullName.ToLower()));
                }
            }
            if (FileCount == 0)
            {
                UtilityFunction.WriteErrorLog("NO 27PARTY MASTER FILE FOUND");
            }
            UtilityFunction.WriteErrorLog("UPLOAD 27PARTY MASTER DATA : EXCEL FORMAT : End" + Environment.NewLine);

        }


        #endregion

        #region 28Q

        /// <summary>
        /// Same flow as the 26Q loop, but over the 27EQ_Party folder, with
        /// Upload28PartyData_Excel_To_Staging producing tds_28partymaster rows. This loop also
        /// writes begin, per-file and end markers to the _New log.
        /// </summary>
        private void Insert_28PartyData()
        {
            FileCount = 0;
            UtilityFunction.WriteErrorLog("UPLOAD 28PARTY MASTER DATA : EXCEL FORMAT : Begin");
            UtilityFunction.WriteErrorLog_New(" Begin");
            var allFiles = new DirectoryInfo(BasePath + "//27EQ_Party").GetFiles().Where(t => t.FullName.EndsWith(".xlsx") || t.FullName.EndsWith(".xls") || t.FullName.EndsWith(".XLS") || t.FullName.EndsWith(".csv") || t.FullName.EndsWith(".XLSX") || t.FullName.EndsWith(".CSV")).ToArray();


            foreach (var file in allFiles)
            {
                FileCount = FileCount + 1;

                FileName = file.Name;
                BaseDALC.SetExcelParameters(file.FullName);
                if (string.IsNullOrEmpty(BaseDALC._ExcelApplicationString) || string.IsNullOrEmpty(BaseDALC._ExcelSheetName))
                {
                    UtilityFunction.WriteErrorLog("28Excel Application String or Sheet is not found  (Blank)");
                    continue;
                }

                // Failed files go to 27EQ_Party\FailedParty with the stamped lower-case name.
                string strErr = BasePath + "\\27EQ_Party\\FailedParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + Path.GetFileNameWithoutExtension(file.FullName.ToLower());

                BaseDALC._ExcelErrorLogPath = strErr;

              
                if (Upload28PartyData_Excel_To_Staging())
                {
                    // FileCount is logged at the moment of each successful move, so it shows the
                    // file's position in this folder's list.
                    UtilityFunction.WriteErrorLog_New("Complete Move FileCount =" + FileCount);
                    MoveExcelFile(BasePath + "\\27EQ_Party\\" + FileName, BasePath + "\\27EQ_Party\\CompleteParty\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + FileName);
                }
                else
                {
                    MoveExcelFile(BasePath + "\\27EQ_Party\\" + FileName, strErr + Path.GetExtension(file.FullName.ToLower()));
                }
            }
            if (FileCount == 0)
            {
                UtilityFunction.WriteErrorLog("NO 28PARTY MASTER FILE FOUND");
            }
            UtilityFunction.WriteErrorLog("UPLOAD 28PARTY MASTER DATA : EXCEL FORMAT : End" + Environment.NewLine);
            UtilityFunction.WriteErrorLog_New("End" + Environment.NewLine);

        }


        #endregion



        #region Challan

        /// <summary>
        /// Same flow as the 26Q loop, applied to the Challan folder. The subfolders here are
        /// CompleteChallan and FailedChallan rather than CompleteParty and FailedParty.
        /// </summary>
        private void Insert_ChallanData()
        {
            FileCount = 0;
            UtilityFunction.WriteErrorLog("UPLOAD Challan  DATA : EXCEL FORMAT : Begin");
            var allFiles = new DirectoryInfo(BasePath + "//Challan").GetFiles().Where(t => t.FullName.EndsWith(".xlsx") || t.FullName.EndsWith(".xls") || t.FullName.EndsWith(".XLS") || t.FullName.EndsWith(".csv") || t.FullName.EndsWith(".XLSX") || t.FullName.EndsWith(".CSV")).ToArray();


            foreach (var file in allFiles)
            {
                FileCount = FileCount + 1;

                FileName = file.Name;
                BaseDALC.SetExcelParameters(file.FullName);
                if (string.IsNullOrEmpty(BaseDALC._ExcelApplicationString) || string.IsNullOrEmpty(BaseDALC._ExcelSheetName))
                {
                    UtilityFunction.WriteErrorLog("Challan Excel Application String or Sheet is not found  (Blank)");
                    continue;
                }

                // Failed challan files go to Challan\FailedChallan with the stamped lower-case
                // name.
                string strErr = BasePath + "\\Challan\\FailedChallan\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + Path.GetFileNameWithoutExtension(file.FullName.ToLower());

                BaseDALC._ExcelErrorLogPath = strErr;
                if (UploadChallanData_Excel_To_Staging())
                {
                    MoveExcelFile(BasePath + "\\Challan\\" + FileName, BasePath + "\\Challan\\CompleteChallan\\" + DateTime.Now.ToString("ddMMyyyyhhmmsstt") + "_" + FileName);
                }
                else
                {
                    MoveExcelFile(BasePath + "\\Challan\\" + FileName, strErr + Path.GetExtension(file.FullName.ToLower()));
                }
            }

            if (FileCount == 0)
            {
                UtilityFunction.WriteErrorLog("NO Challan FILE FOUND");
            }
            UtilityFunction.WriteErrorLog("UPLOAD Challan DATA : EXCEL FORMAT : End" + Environment.NewLine);

        }


        #endregion


        #region 26Q

        /// <summary>
        /// JSON-based 26Q path. It reads the party sheet through Party_BLL, converts its rows into
        /// GST_PushPartyMaster objects, adds them one by one to the BLL, and then commits them with
        /// InsertPartyMaster. The folder loop does not call it directly. It is reached as the retry
        /// target from UploadPartyData_Excel_To_Staging_New. It returns true only when
        /// InsertPartyMaster returns true.
        /// </summary>
        private bool UploadPartyData_Excel_To_Staging()
        {
            bool IsSuccessfull = false;
            try
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER : EXCEL TO STAGING CALLED START. FILE - " + this.FileName);

                DataSet dsGstPartyData = new DataSet();
                Party_BLL objParty_BLL = new Party_BLL();
                dsGstPartyData = objParty_BLL.GetDataPartylist_Excel();

                // DataSet.Tables is never null, so this test only screens out a null DataSet. A
                // DataSet with no table makes Tables[0] throw, and the catch below handles it.
                if (dsGstPartyData != null && dsGstPartyData.Tables != null)
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER TOTAL RECORD COUNT " + dsGstPartyData.Tables[0].Rows.Count + ": END");

                    string partyData_Excel = string.Empty;

                    UtilityFunction.WriteErrorLog("PARTY MASTER Data GSON Convert Start : " + DateTime.Now);

                    // Json.NET writes a DataTable as a JSON array with one object per row, keyed
                    // by column name. Deserialising that array into GST_PushPartyMaster fills
                    // properties whose names match columns and drops columns with no matching
                    // property. With NullValueHandling.Ignore, null values are left out on both
                    // sides.
                    partyData_Excel = JsonConvert.SerializeObject(dsGstPartyData.Tables[0], new JsonSerializerSettings
                    {
                        NullValueHandling = NullValueHandling.Ignore
                    });

                    UtilityFunction.WriteErrorLog("PARTY MASTER Data GSON Convert End : " + DateTime.Now);

                    List<GST_PushPartyMaster> objPartyMaster = new List<GST_PushPartyMaster>();
                    objPartyMaster = JsonConvert.DeserializeObject<List<GST_PushPartyMaster>>(partyData_Excel, new JsonSerializerSettings
                    {
                        NullValueHandling = NullValueHandling.Ignore
                    });

                    UtilityFunction.WriteErrorLog("PARTY MASTER Insert count :" + objPartyMaster.Count);

                    // Each object becomes the BLL's current item and is then passed through
                    // AddGST_Party and AddPartyRecordRecord. Nothing returned by these per-row
                    // calls is checked here. InsertPartyMaster's result alone decides success for
                    // the whole file.
                    foreach (GST_PushPartyMaster objPartyMaster1 in objPartyMaster)
                    {
                        objParty_BLL.DataGST_Party = objPartyMaster1;
                        objParty_BLL.AddGST_Party();
                        objParty_BLL.AddPartyRecordRecord();
                    }

                    // A false result leaves IsSuccessfull false and logs webex.DatabaseError to
                    // both the general log and the Excel log.
                    if (objParty_BLL.InsertPartyMaster(out webex))
                    {
                        UtilityFunction.WriteErrorLog("PARTY MASTER Excel DATA INSERT ** SUCCESSFULLY ** : END");
                        IsSuccessfull = true;
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("PARTY MASTER Excel DATA Insert Error In database" + webex.DatabaseError);
                        UtilityFunction.WriteErrorLog_Excel("PARTY MASTER Excel DATA Insert Error In database" + webex.DatabaseError);
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("NO RECORD FOUND FOR PARTY MASTER IN EXCEL.");
                }
                UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER : EXCEL TO STAGING CALLED End. FILE - " + this.FileName);
            }
            catch (Exception ex)
            {
                // If the exception happened while BaseDALC.IsFilebeingUsed is set, the method
                // waits 3 seconds and calls itself again, returning the result of that attempt.
                // There is no attempt counter, so it keeps retrying for as long as each attempt
                // fails with the flag set. Any other exception is logged to both logs, and the
                // method returns false, so the caller moves the file to FailedParty.
                if (BaseDALC.IsFilebeingUsed)
                {
                    UtilityFunction.WriteErrorLog("Party retry is being execute.");
                    System.Threading.Thread.Sleep(3000);
                    IsSuccessfull = UploadPartyData_Excel_To_Staging();
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Error UPLOAD DATA PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                    UtilityFunction.WriteErrorLog_Excel("Error UPLOAD DATA PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                }
            }

            return IsSuccessfull;
        }

        /// <summary>
        /// Reads the 26Q sheet, nets negative payments, and drops four flag columns. It then writes
        /// rows into tds_partymaster as multi-row INSERT text through
        /// Party_DALC.InsertPartyMaster_DALC_Briradex, in batches of 1000. Values are appended by
        /// position, so the column list built from the table's columns must line up with the values
        /// each row appends. Success is set once every batch has been handed over without an
        /// exception. Nothing returned by the batch calls is examined.
        /// </summary>
        private bool UploadPartyData_Excel_To_Staging_New()
        {
            bool IsSuccessfull = false;
            try
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER : EXCEL TO STAGING CALLED START. FILE - " + this.FileName);
                UtilityFunction.WriteErrorLog_New("Start Reading FILE - " + this.FileName);
                DataSet dsGstPartyData = new DataSet();
                Party_BLL objParty_BLL = new Party_BLL();
                dsGstPartyData = objParty_BLL.GetDataPartylist_Excel();

                if (dsGstPartyData != null && dsGstPartyData.Tables != null)
                {
                    // Netting runs before the columns are removed and the SQL is built. The
                    // inserted rows are therefore the reduced positive rows with joined DocumentNo
                    // values, and matched negative rows are gone.
                    dsGstPartyData = AdjustNegativePayments(dsGstPartyData);

                    // These four columns have no values in the tuples built below. Removing them
                    // keeps the column list in step with the values. Columns.Remove throws
                    // ArgumentException when a name is missing, which sends a sheet lacking any of
                    // these headers to the catch.
                    dsGstPartyData.Tables[0].Columns.Remove("LowerDeductionFlag");
                    dsGstPartyData.Tables[0].Columns.Remove("IsTransporter(InCase194C)");
                    dsGstPartyData.Tables[0].Columns.Remove("IsRentOnMachinery(InCase194I)");
                    dsGstPartyData.Tables[0].Columns.Remove("IsFeeForTechnicalServices(InCase194J)");
                    dsGstPartyData.Tables[0].AcceptChanges();

                    StringBuilder sb = new StringBuilder();
                    // Writes the current table to abc.xml in the service base directory,
                    // overwriting it for every file. Both 24Q upload methods write the same file.
                    dsGstPartyData.Tables[0].WriteXml(AppDomain.CurrentDomain.BaseDirectory + "abc.xml");
                    string sqlString = "Insert into tds_partymaster (";

                    foreach (DataColumn dc in dsGstPartyData.Tables[0].Columns)
                        sqlString = sqlString + dc.ColumnName + ",";
                    // Builds the INSERT head from the remaining column names plus ErrorMsg. With
                    // columns A and B, the text grows to 'Insert into tds_partymaster
                    // (A,B,ErrorMsg,'. The Substring then drops the last comma, giving 'Insert
                    // into tds_partymaster (A,B,ErrorMsg) values '.
                    string str1 = sqlString + "ErrorMsg,";
                    sqlString = str1.Substring(0, str1.Length - 1) + ") values ";
                    // Number of tuples in the current batch. It is reset to 0 each time a batch is
                    // sent.
                    int num = 0;

                    UtilityFunction.WriteErrorLog_New("Finish Reading  FILE - " + this.FileName);
                    UtilityFunction.WriteErrorLog_New("Start Insert Database FILE - " + this.FileName);

                    foreach (System.Data.DataRow row in dsGstPartyData.Tables[0].Rows)
                    {
                        ++num;
                        // The longer tuple is used when the sheet has ChallanNo, ChallanDate and
                        // BSRCode columns, and it appends those three values; otherwise the tuple
                        // ends at IsModified. Text passes through SqlText inside single quotes,
                        // with PAN upper-cased first. Numbers pass through Val without quotes, so
                        // a blank or non-numeric amount becomes 0. A blank ChallanDate is written
                        // as '0'. Every tuple ends with '' for ErrorMsg and a trailing comma.
                        if (dsGstPartyData.Tables[0].Columns.Contains("ChallanNo") && dsGstPartyData.Tables[0].Columns.Contains("ChallanDate") && dsGstPartyData.Tables[0].Columns.Contains("BSRCode"))
                            sb.Append("('" + SqlText(row["DeducteeCode"]) + "','" + SqlText(row["DeducteeName"]) + "','" + SqlText(row["VendorID"]) + "','" + SqlText(row["Section"]) + "','" + SqlText(row["PAN"].ToString().ToUpper()) + "','" + SqlText(row["DocumentNo"]) + "','" + SqlText(row["Reason"]) + "','" + SqlText(row["CertificateNo"]) + "','" + SqlText(row["Tan"]) + "'," + Val(row["Fyear"].ToString()) + "," + Val(row["PaymentAmount"].ToString()) + "," + Val(row["PaymentDate"].ToString()) + "," + Val(row["Rate"].ToString()) + "," + Val(row["TDS"].ToString()) + "," + Val(row["Surcharge"].ToString()) + "," + Val(row["Cess"].ToString()) + "," + Val(row["TotalDeductedAmt"].ToString()) + ",'" + SqlText(row["Sec194C"]) + "','" + SqlText(row["Sec194I"]) + "','" + SqlText(row["Sec194J"]) + "','" + SqlText(row["IsModified"]) + "','" + SqlText(row["ChallanNo"]) + "','" + SqlText(row["BSRCode"]) + "','" + (row["ChallanDate"].ToString().Trim() == "" ? "0" : SqlText(row["ChallanDate"])) + "',''),");
                        else
                            sb.Append("('" + SqlText(row["DeducteeCode"]) + "','" + SqlText(row["DeducteeName"]) + "','" + SqlText(row["VendorID"]) + "','" + SqlText(row["Section"]) + "','" + SqlText(row["PAN"].ToString().ToUpper()) + "','" + SqlText(row["DocumentNo"]) + "','" + SqlText(row["Reason"]) + "','" + SqlText(row["CertificateNo"]) + "','" + SqlText(row["Tan"]) + "'," + Val(row["Fyear"].ToString()) + "," + Val(row["PaymentAmount"].ToString()) + "," + Val(row["PaymentDate"].ToString()) + "," + Val(row["Rate"].ToString()) + "," + Val(row["TDS"].ToString()) + "," + Val(row["Surcharge"].ToString()) + "," + Val(row["Cess"].ToString()) + "," + Val(row["TotalDeductedAmt"].ToString()) + ",'" + SqlText(row["Sec194C"]) + "','" + SqlText(row["Sec194I"]) + "','" + SqlText(row["Sec194J"]) + "','" + SqlText(row["IsModified"]) + "',''),");
                        // At 1000 tuples, the batch is sent with the INSERT head, logged in full
                        // to the _New log, and replaced with a fresh builder. For example, 2500
                        // rows go out as 1000, 1000 and then 500 in the flush after the loop. The
                        // last tuple in every batch still carries its trailing comma when the
                        // builder is handed over.
                        if (num == 1000)
                        {
                            new Party_DALC().InsertPartyMaster_DALC_Briradex(sb, sqlString);
                            UtilityFunction.WriteErrorLog_New("Query - " + sb.ToString());
                            sb = new StringBuilder();
                            num = 0;
                        }
                    }
                    // Sends the remainder. With zero rows no insert call is made, yet the method
                    // still reports success below.
                    if (num > 0)
                    {
                        new Party_DALC().InsertPartyMaster_DALC_Briradex(sb, sqlString);
                        UtilityFunction.WriteErrorLog_New("Query - " + sb.ToString());
                        sb = new StringBuilder();
                    }
                    IsSuccessfull = true;
                    UtilityFunction.WriteErrorLog_New("Finish Insert Database  FILE - " + this.FileName);
                }
                else
                {
                    UtilityFunction.WriteErrorLog("NO RECORD FOUND FOR PARTY MASTER IN EXCEL.");
                }
            }
            catch (Exception ex)
            {
                // The in-use retry waits 3 seconds, calls UploadPartyData_Excel_To_Staging, and
                // returns that method's result.
                if (BaseDALC.IsFilebeingUsed)
                {
                    UtilityFunction.WriteErrorLog("Party retry is being execute.");
                    System.Threading.Thread.Sleep(3000);
                    IsSuccessfull = UploadPartyData_Excel_To_Staging();
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Error UPLOAD DATA PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                    UtilityFunction.WriteErrorLog_Excel("Error UPLOAD DATA PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                }

            }
            return IsSuccessfull;
        }

        /// <summary>
        /// For each row with a negative PaymentAmount, finds one positive row with the same TAN,
        /// FYear, PAN, Section and Rate whose amount covers the negative. It reduces that row and
        /// deletes the negative one. Candidates are searched in four passes with a widening date
        /// window: same PaymentDate, same calendar month, next month, then previous month. In each
        /// pass, the first row in table order that qualifies wins. Negative rows with no match stay
        /// in the table unchanged and are logged.
        /// </summary>
        private DataSet AdjustNegativePayments(DataSet dsOriginal)
        {
            // Select returns an array snapshot, so rows can be removed from the table while this
            // array is walked. If there are no negative rows, the input DataSet comes back
            // untouched.
            DataRow[] Negs = dsOriginal.Tables[0].Select("PaymentAmount<0");
            if (Negs.Length == 0)
                return dsOriginal;

            UtilityFunction.WriteErrorLog($"AdjustNegativePayments: Found {Negs.Length} negative rows");

            foreach (DataRow Neg in Negs)
            {
                bool adjusted = false;
                // The negative amount is turned positive so it can be compared with candidate
                // amounts. For example, -2000 becomes 2000.
                double negativeAmount = ConvertNegativeToPositiveAmt(DBNullTodouble(Neg["PaymentAmount"]));
                string negativeTAN = Neg["TAN"].ToString();
                string negativeFYear = Neg["FYear"].ToString();
                string negativePAN = Neg["PAN"].ToString();
                string negativeSection = Neg["Section"].ToString();
                string negativeRate = Neg["Rate"].ToString();
                // PaymentDate is read as a number laid out as yyyyMMdd. For 20231215, the year is
                // 20231215 / 10000 truncated, which is 2023. The month is (20231215 % 10000) / 100
                // truncated, which is 1215 / 100, or 12. A blank or unparsable date reads as 0,
                // which gives year 0 and month 0.
                double negativeDate = DBNullTodouble(Neg["PaymentDate"].ToString());
                int negativeYear = (int)(negativeDate / 10000);
                int negativeMonth = (int)((negativeDate % 10000) / 100);

                UtilityFunction.WriteErrorLog($"AdjustNegativePayments: Processing negative - TAN={negativeTAN}, PAN={negativePAN}, FYear={negativeFYear}, Section={negativeSection}, Amount={negativeAmount}, Date={negativeDate}");

                // First try to find positive with SAME date
                for (int i = 0; i < dsOriginal.Tables[0].Rows.Count; i++)
                {
                    // Negative rows, including Neg itself, can never be the positive side. Their
                    // amount is below zero, while negativeAmount is above zero, so the amount test
                    // fails. A row already reduced by an earlier negative can be matched again
                    // using its reduced amount.
                    DataRow positive = dsOriginal.Tables[0].Rows[i];
                    double positiveAmount = DBNullTodouble(positive["PaymentAmount"].ToString());

                    // Check all criteria except date
                    if (positive["TAN"].ToString() == negativeTAN &&
                        positive["FYear"].ToString() == negativeFYear &&
                        positive["PAN"].ToString() == negativePAN &&
                        positive["Section"].ToString() == negativeSection &&
                        positive["Rate"].ToString() == negativeRate &&
                        positiveAmount >= negativeAmount)
                    {
                        double positiveDate = DBNullTodouble(positive["PaymentDate"].ToString());
                        int positiveYear = (int)(positiveDate / 10000);
                        int positiveMonth = (int)((positiveDate % 10000) / 100);
                        UtilityFunction.WriteErrorLog($"AdjustNegativePayments: Checking positive - Date={positiveDate}, Amount={positiveAmount}, posYear={positiveYear}, posMonth={positiveMonth}, negYear={negativeYear}, negMonth={negativeMonth}");

                        // Take a positive row of 10000 with TDS 100, Cess 4 and TotalDeductedAmt
                        // 104, and a negative row of -2000. newAmount is 8000 and ratio is 0.8,
                        // giving TDS 80, Cess 3.2 and total 83.2. A negative equal to the positive
                        // gives ratio 0 and zeroes the row, but does not remove it. Division by
                        // zero cannot happen, because positiveAmount is at least negativeAmount,
                        // which is above zero.
                        if (positiveDate == negativeDate)
                        {
                            UtilityFunction.WriteErrorLog($"AdjustNegativePayments: SAME DATE MATCH! positiveAmount={positiveAmount}, negativeAmount={negativeAmount}");
                            double newAmount = positiveAmount - negativeAmount;
                            double ratio = newAmount / positiveAmount;

                            double newTDS = DBNullTodouble(positive["TDS"].ToString()) * ratio;
                            double newSurcharge = DBNullTodouble(positive["Surcharge"].ToString()) * ratio;
                            double newCess = DBNullTodouble(positive["Cess"].ToString()) * ratio;
                            double newTotalTax = DBNullTodouble(positive["TotalDeductedAmt"].ToString()) * ratio;

                            dsOriginal.Tables[0].Rows[i]["PaymentAmount"] = newAmount;
                            dsOriginal.Tables[0].Rows[i]["TDS"] = newTDS;
                            dsOriginal.Tables[0].Rows[i]["Surcharge"] = newSurcharge;
                            dsOriginal.Tables[0].Rows[i]["Cess"] = newCess;
                            dsOriginal.Tables[0].Rows[i]["TotalDeductedAmt"] = newTotalTax;

                            // DocumentNo becomes the two numbers joined by a comma, for example
                            // 'INV1,CN7'. The single remaining row then names both source
                            // documents.
                            dsOriginal.Tables[0].Rows[i]["DocumentNo"] = positive["DocumentNo"].ToString() + "," + Neg["DocumentNo"].ToString();
                            // Commits this row's edits so its row state returns to Unchanged
                            // before the table is modified further.
                            dsOriginal.Tables[0].Rows[i].AcceptChanges();

                            adjusted = true;
                            break;
                        }
                    }
                }

                // Once a same-date match is found, the negative row is removed and the loop moves
                // to the next negative. The month passes below run only when this pass found
                // nothing.
                if (adjusted)
                {
                    dsOriginal.Tables[0].Rows.Remove(Neg);
                    dsOriginal.Tables[0].AcceptChanges();
                    continue;
                }

                // Then try to find positive in SAME month
                for (int i = 0; i < dsOriginal.Tables[0].Rows.Count; i++)
                {
                    // Same filter, but matching on calendar month: 20231205 and 20231228 both give
                    // 2023/12. A same-date row that failed the amount test above fails it here
                    // too, so this pass only adds rows with other days in the month.
                    DataRow positive = dsOriginal.Tables[0].Rows[i];
                    double positiveAmount = DBNullTodouble(positive["PaymentAmount"].ToString());

                    if (positive["TAN"].ToString() == negativeTAN &&
                        positive["FYear"].ToString() == negativeFYear &&
                        positive["PAN"].ToString() == negativePAN &&
                        positive["Section"].ToString() == negativeSection &&
                        positive["Rate"].ToString() == negativeRate &&
                        positiveAmount >= negativeAmount)
                    {
                        double positiveDate = DBNullTodouble(positive["PaymentDate"].ToString());
                        int positiveYear = (int)(positiveDate / 10000);
                        int positiveMonth = (int)((positiveDate % 10000) / 100);

                        // The tax columns are scaled by the same ratio as in the same-date pass,
                        // and DocumentNo is joined the same way.
                        if (positiveYear == negativeYear && positiveMonth == negativeMonth)
                        {
                            UtilityFunction.WriteErrorLog($"AdjustNegativePayments: SAME MONTH MATCH! positiveAmount={positiveAmount}, negativeAmount={negativeAmount}");
                            double newAmount = positiveAmount - negativeAmount;
                            double ratio = newAmount / positiveAmount;

                            double newTDS = DBNullTodouble(positive["TDS"].ToString()) * ratio;
                            double newSurcharge = DBNullTodouble(positive["Surcharge"].ToString()) * ratio;
                            double newCess = DBNullTodouble(positive["Cess"].ToString()) * ratio;
                            double newTotalTax = DBNullTodouble(positive["TotalDeductedAmt"].ToString()) * ratio;

                            dsOriginal.Tables[0].Rows[i]["PaymentAmount"] = newAmount;
                            dsOriginal.Tables[0].Rows[i]["TDS"] = newTDS;
                            dsOriginal.Tables[0].Rows[i]["Surcharge"] = newSurcharge;
                            dsOriginal.Tables[0].Rows[i]["Cess"] = newCess;
                            dsOriginal.Tables[0].Rows[i]["TotalDeductedAmt"] = newTotalTax;

                            dsOriginal.Tables[0].Rows[i]["DocumentNo"] = positive["DocumentNo"].ToString() + "," + Neg["DocumentNo"].ToString();
                            dsOriginal.Tables[0].Rows[i].AcceptChanges();

                            adjusted = true;
                            break;
                        }
                    }
                }

                if (adjusted)
                {
                    dsOriginal.Tables[0].Rows.Remove(Neg);
                    dsOriginal.Tables[0].AcceptChanges();
                    continue;
                }

                // Try next month too
                for (int i = 0; i < dsOriginal.Tables[0].Rows.Count; i++)
                {
                    DataRow positive = dsOriginal.Tables[0].Rows[i];
                    double positiveAmount = DBNullTodouble(positive["PaymentAmount"].ToString());

                    if (positive["TAN"].ToString() == negativeTAN &&
                        positive["FYear"].ToString() == negativeFYear &&
                        positive["PAN"].ToString() == negativePAN &&
                        positive["Section"].ToString() == negativeSection &&
                        positive["Rate"].ToString() == negativeRate &&
                        positiveAmount >= negativeAmount)
                    {
                        double positiveDate = DBNullTodouble(positive["PaymentDate"].ToString());
                        int positiveYear = (int)(positiveDate / 10000);
                        int positiveMonth = (int)((positiveDate % 10000) / 100);

                        // Computes the month after the negative's month. December rolls over to
                        // January of the following year, so 2023/12 gives 2024/1; any other month
                        // simply adds one.
                        int nextYear = negativeMonth == 12 ? negativeYear + 1 : negativeYear;
                        int nextMonth = negativeMonth == 12 ? 1 : negativeMonth + 1;

                        if (positiveYear == nextYear && positiveMonth == nextMonth)
                        {
                            UtilityFunction.WriteErrorLog($"AdjustNegativePayments: NEXT MONTH MATCH! positiveAmount={positiveAmount}, negativeAmount={negativeAmount}");
                            double newAmount = positiveAmount - negativeAmount;
                            double ratio = newAmount / positiveAmount;

                            double newTDS = DBNullTodouble(positive["TDS"].ToString()) * ratio;
                            double newSurcharge = DBNullTodouble(positive["Surcharge"].ToString()) * ratio;
                            double newCess = DBNullTodouble(positive["Cess"].ToString()) * ratio;
                            double newTotalTax = DBNullTodouble(positive["TotalDeductedAmt"].ToString()) * ratio;

                            dsOriginal.Tables[0].Rows[i]["PaymentAmount"] = newAmount;
                            dsOriginal.Tables[0].Rows[i]["TDS"] = newTDS;
                            dsOriginal.Tables[0].Rows[i]["Surcharge"] = newSurcharge;
                            dsOriginal.Tables[0].Rows[i]["Cess"] = newCess;
                            dsOriginal.Tables[0].Rows[i]["TotalDeductedAmt"] = newTotalTax;

                            dsOriginal.Tables[0].Rows[i]["DocumentNo"] = positive["DocumentNo"].ToString() + "," + Neg["DocumentNo"].ToString();
                            dsOriginal.Tables[0].Rows[i].AcceptChanges();

                            adjusted = true;
                            break;
                        }
                    }
                }

                if (adjusted)
                {
                    dsOriginal.Tables[0].Rows.Remove(Neg);
                    dsOriginal.Tables[0].AcceptChanges();
                    continue;
                }

                // Try previous month too
                for (int i = 0; i < dsOriginal.Tables[0].Rows.Count; i++)
                {
                    DataRow positive = dsOriginal.Tables[0].Rows[i];
                    double positiveAmount = DBNullTodouble(positive["PaymentAmount"].ToString());

                    if (positive["TAN"].ToString() == negativeTAN &&
                        positive["FYear"].ToString() == negativeFYear &&
                        positive["PAN"].ToString() == negativePAN &&
                        positive["Section"].ToString() == negativeSection &&
                        positive["Rate"].ToString() == negativeRate &&
                        positiveAmount >= negativeAmount)
                    {
                        double positiveDate = DBNullTodouble(positive["PaymentDate"].ToString());
                        int positiveYear = (int)(positiveDate / 10000);
                        int positiveMonth = (int)((positiveDate % 10000) / 100);

                        // Computes the month before the negative's month. January rolls back to
                        // December of the previous year, so 2024/1 gives 2023/12.
                        int prevYear = negativeMonth == 1 ? negativeYear - 1 : negativeYear;
                        int prevMonth = negativeMonth == 1 ? 12 : negativeMonth - 1;

                        if (positiveYear == prevYear && positiveMonth == prevMonth)
                        {
                            UtilityFunction.WriteErrorLog($"AdjustNegativePayments: PREV MONTH MATCH! positiveAmount={positiveAmount}, negativeAmount={negativeAmount}");
                            double newAmount = positiveAmount - negativeAmount;
                            double ratio = newAmount / positiveAmount;

                            double newTDS = DBNullTodouble(positive["TDS"].ToString()) * ratio;
                            double newSurcharge = DBNullTodouble(positive["Surcharge"].ToString()) * ratio;
                            double newCess = DBNullTodouble(positive["Cess"].ToString()) * ratio;
                            double newTotalTax = DBNullTodouble(positive["TotalDeductedAmt"].ToString()) * ratio;

                            dsOriginal.Tables[0].Rows[i]["PaymentAmount"] = newAmount;
                            dsOriginal.Tables[0].Rows[i]["TDS"] = newTDS;
                            dsOriginal.Tables[0].Rows[i]["Surcharge"] = newSurcharge;
                            dsOriginal.Tables[0].Rows[i]["Cess"] = newCess;
                            dsOriginal.Tables[0].Rows[i]["TotalDeductedAmt"] = newTotalTax;

                            dsOriginal.Tables[0].Rows[i]["DocumentNo"] = positive["DocumentNo"].ToString() + "," + Neg["DocumentNo"].ToString();
                            dsOriginal.Tables[0].Rows[i].AcceptChanges();

                            adjusted = true;
                            break;
                        }
                    }
                }

                // After the previous-month pass there is no wider window, so an unmatched negative
                // stays in the table and is inserted with its negative amount.
                if (adjusted)
                {
                    dsOriginal.Tables[0].Rows.Remove(Neg);
                    dsOriginal.Tables[0].AcceptChanges();
                }
                else
                {
                    UtilityFunction.WriteErrorLog($"AdjustNegativePayments: NO MATCH FOUND for negative - TAN={negativeTAN}, PAN={negativePAN}, Amount={negativeAmount}");
                }
            }

            return dsOriginal;
        }

        /// <summary>
        /// Returns 0 for null, for DBNull, and for text that double.TryParse rejects, because
        /// TryParse leaves the out value at 0 on failure. Otherwise it returns the parsed value,
        /// using the current culture. Most callers pass ToString() output, where DBNull has already
        /// become an empty string, which also gives 0.
        /// </summary>
        public static double DBNullTodouble(object Value)
        {
            double result;
            if (Value == null)
                result = 0;
            else if (Information.IsDBNull(Value))
                result = 0;
            else
                double.TryParse(Value.ToString(), out result);
            return result;
        }        
        /// <summary>
        /// Absolute value of amt. For example, -250 gives 250, while 0 and positive inputs come
        /// back unchanged.
        /// </summary>
        private double ConvertNegativeToPositiveAmt(double amt)
        {
            try
            {
                if(amt < 0)
                {
                    amt = amt * -1;
                }
                return amt;
            }
            catch(Exception ex)
            {
                throw new Exception("Error Occoured ConvertNegativeToPositiveAmt() : " + amt + " : " + ex.Message);
            }
        }

        #endregion

        #region Deductee Staging Table

        /// <summary>
        /// Reads the deductee sheet, plus an empty-result DataSet whose columns supply the INSERT
        /// column list. It then writes tds_24deductee in batches of 1000. Values are appended by
        /// position in a fixed order, with constants filling some slots, so they must line up with
        /// the columns returned by GetData24DeducteeList_Empty followed by ErrorMsg. Success is set
        /// once every batch has been handed over without an exception.
        /// </summary>
        private bool Upload24Q_Deductee_Data_Excel_To_Staging_New()
        {
            bool IsSuccessfull = false;
            try
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA DEDUCTEE : EXCEL TO STAGING CALLED START. FILE - " + this.FileName);
                UtilityFunction.WriteErrorLog_New("Start Reading FILE - " + this.FileName);
                DataSet dsGstPartyData = new DataSet();
                DataSet dsGstPartyFields = new DataSet();

                Party_BLL objParty_BLL = new Party_BLL();
                dsGstPartyData = objParty_BLL.GetData24Deducteelist_Excel();
                // The column names come from this schema-only call rather than from the sheet.
                // Sheet headers such as 'Employee Name' therefore do not need to match database
                // column names.
                dsGstPartyFields = objParty_BLL.GetData24DeducteeList_Empty();

                if (dsGstPartyData != null && dsGstPartyData.Tables != null)
                {
                    StringBuilder sb = new StringBuilder();
                    dsGstPartyData.Tables[0].WriteXml(AppDomain.CurrentDomain.BaseDirectory + "abc.xml");
                    string sqlString = "Insert into tds_24deductee (";

                    // Builds 'Insert into tds_24deductee (' followed by each schema column and a
                    // comma, then adds ErrorMsg and drops its trailing comma, the same way as the
                    // 26Q head.
                    foreach (System.Data.DataColumn dc in dsGstPartyFields.Tables[0].Columns)
                    {
                        sqlString = sqlString + dc.ColumnName + ",";
                    }
                    sqlString = sqlString + "ErrorMsg,";
                    sqlString = sqlString.Substring(0, sqlString.Length - 1) + ") values ";

                    int LoopCount = 0;

                    UtilityFunction.WriteErrorLog_New("Finish Reading  FILE - " + this.FileName);
                    UtilityFunction.WriteErrorLog_New("Start Insert Database FILE - " + this.FileName);

                    foreach (System.Data.DataRow dr in dsGstPartyData.Tables[0].Rows)
                    {
                        LoopCount = LoopCount + 1;
                        // Sheet columns are read by their display headers, such as 'Date of
                        // Payment'. A missing header throws ArgumentException and the file fails.
                        // Date of Payment is inserted as quoted text, while amounts pass through
                        // Val. The literal '0', 0, '' and '0' slots are fixed fillers for schema
                        // columns that have no sheet value.
                        sb.Append("('" + SqlText(dr["Employee Name"]) + "','" + SqlText(dr["PAN"].ToString().ToUpper()) + "','" + SqlText(dr["TAN"]) + "','" + SqlText(dr["Fyear"]) + "','" + SqlText(dr["Date of Payment"]) + "','0'," + Val(dr["Gross Amount on which tax deducted"].ToString()) + "," + Val(dr["TDS"].ToString()) + "," + Val(dr["Surcharge"].ToString()) + "," + Val(dr["Education Cess"].ToString()) + "," + Val(dr["Total Tax DEDUCTED"].ToString()) + ",0,'','0','" + SqlText(dr["DocumentNo"]) + "','" + SqlText(dr["IsModified"]) + "',''),");

                        // Sends a full batch of 1000 tuples and starts a new builder. The
                        // remainder is sent after the loop.
                        if (LoopCount == 1000)
                        {
                            Party_DALC objParty_DALC = new Party_DALC();
                            objParty_DALC.InsertPartyMaster_DALC_Briradex(sb, sqlString);
                            sb = new StringBuilder();
                            LoopCount = 0;
                        }
                    }

                    if (LoopCount > 0)
                    {
                        Party_DALC objParty_DALC = new Party_DALC();
                        objParty_DALC.InsertPartyMaster_DALC_Briradex(sb, sqlString);
                        sb = new StringBuilder();
                    }

                    IsSuccessfull = true;
                    UtilityFunction.WriteErrorLog_New("Finish Insert Datanase  FILE - " + this.FileName);
                }
                else
                {
                    UtilityFunction.WriteErrorLog("NO RECORD FOUND FOR PARTY MASTER IN EXCEL.");
                }
            }
            catch (Exception ex)
            {
                // Unlike the other upload methods, the file-in-use case here does not retry. It
                // only waits 3 seconds and then returns false, so the caller moves the file to
                // FailedParty.
                if (BaseDALC.IsFilebeingUsed)
                {
                    UtilityFunction.WriteErrorLog("Party retry is being execute.");
                    System.Threading.Thread.Sleep(3000);
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Error UPLOAD 24 DATA PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                    UtilityFunction.WriteErrorLog_Excel("Error UPLOAD 24 DATA PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                }

            }
            return IsSuccessfull;
        }


        /// <summary>
        /// Reads the 24Q employee sheet, plus an empty-result DataSet whose columns supply the
        /// INSERT column list for tds_24partymaster. It appends one long tuple per employee and
        /// sends them in batches of 1000. As with the deductee path, the value order here must
        /// follow the schema's column order exactly, because nothing matches names between the two.
        /// </summary>
        private bool Upload24PartyData_Excel_To_Staging_New()
        {
            bool IsSuccessfull = false;
            try
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER : EXCEL TO STAGING CALLED START. FILE - " + this.FileName);
                UtilityFunction.WriteErrorLog_New("Start Reading FILE - " + this.FileName);
                DataSet dsGstPartyData = new DataSet();
                DataSet dsGstPartyFields = new DataSet();

                Party_BLL objParty_BLL = new Party_BLL();
                dsGstPartyData = objParty_BLL.GetData24Partylist_Excel();
                dsGstPartyFields = objParty_BLL.GetData24PartyList_Empty();

                if (dsGstPartyData != null && dsGstPartyData.Tables != null)
                {
                    StringBuilder sb = new StringBuilder();
                    dsGstPartyData.Tables[0].WriteXml(AppDomain.CurrentDomain.BaseDirectory + "abc.xml");
                    string sqlString = "Insert into tds_24partymaster (";

                    foreach (System.Data.DataColumn dc in dsGstPartyFields.Tables[0].Columns)
                    {
                        sqlString = sqlString + dc.ColumnName + ",";
                    }
                    sqlString = sqlString + "ErrorMsg,";
                    sqlString = sqlString.Substring(0, sqlString.Length - 1) + ") values ";

                    int LoopCount = 0;

                    UtilityFunction.WriteErrorLog_New("Finish Reading  FILE - " + this.FileName);
                    UtilityFunction.WriteErrorLog_New("Start Insert Database FILE - " + this.FileName);

                    foreach (System.Data.DataRow dr in dsGstPartyData.Tables[0].Rows)
                    {
                        LoopCount = LoopCount + 1;
                        // Each employee's tuple follows the schema order. Name, PAN,
                        // senior-citizen status, TAN and Fyear are quoted text. Dates and all
                        // salary, exemption, income, Chapter VIA and tax figures pass through Val.
                        // The Y/N answers and the landlord and lender names and PANs are quoted
                        // text, followed by the superannuation details, DocumentNo, IsModified and
                        // '' for ErrorMsg. Header text must match the sheet exactly, including the
                        // double space in 'Chapter  VIA'.
                        sb.Append("('" + SqlText(dr["Employee Name"]) + "','" + SqlText(dr["PAN"].ToString().ToUpper()) + "','" + SqlText(dr["Senior Citizen Status"]) + "','" + SqlText(dr["TAN"]) + "','"
                                    + SqlText(dr["Fyear"]) + "'," + Val(dr["Date of Joining"].ToString()) + "," + Val(dr["Date of Leaving"].ToString()) + ","
                                    + Val(dr["Salary received by current employer (Annual)"].ToString()) + "," + Val(dr["Salary received by previous employer"].ToString()) + "," + Val(dr["Value of perquisites"].ToString()) + "," + Val(dr["Profit in lieu of salary"].ToString()) + ","
                                    + Val(dr["House rent allowance"].ToString()) + "," + Val(dr["LTA"].ToString()) + "," + Val(dr["Gratuity"].ToString()) + "," + Val(dr["Pension"].ToString()) + ","
                                    + Val(dr["Leave encashment"].ToString()) + "," + Val(dr["Amount of any other exemption u/s 10"].ToString()) + "," + Val(dr["Standard deduction"].ToString()) + "," + Val(dr["Entertainment allowance"].ToString()) + "," + Val(dr["Professional tax"].ToString()) + "," 
                                    + Val(dr["Income From House Property"].ToString()) + "," + Val(dr["Income from Business & Profession"].ToString()) + "," + Val(dr["Income From Capital Gain"].ToString()) + "," + Val(dr["Income From other Sources"].ToString()) + "," 
                                    + Val(dr["Gross Deduction Amount(80C)"].ToString()) + "," + Val(dr["Deductible Amount(80C)"].ToString()) + "," + Val(dr["Gross Deduction Amount(80CCC)"].ToString()) + "," + Val(dr["Deductible Amount(80CCC)"].ToString()) + "," + Val(dr["Gross Deduction Amount(80CCD)"].ToString()) + "," + Val(dr["Deductible Amount(80CCD)"].ToString()) + "," 
                                    + Val(dr["Gross Deduction Amount(80CCD 1B)"].ToString()) + "," + Val(dr["Deductible Amount(80CCD 1B)"].ToString()) + "," + Val(dr["Gross Deduction Amount(80CCD 2)"].ToString()) + "," + Val(dr["Deductible Amount(80CCD 2)"].ToString()) + "," 
                                    + Val(dr["Gross Deduction Amount(80D)"].ToString()) + "," + Val(dr["Deductible Amount(80D)"].ToString()) + "," + Val(dr["Gross Deduction Amount(80E)"].ToString()) + "," + Val(dr["Deductible Amount(80E)"].ToString()) + "," 
                                    + Val(dr["Gross Deduction Amount(80G)"].ToString()) + "," + Val(dr["Qualifying Amount(80G)"].ToString()) + "," + Val(dr["Deductible Amount(80G)"].ToString()) + "," + Val(dr["Gross Deduction Amount(80TTA)"].ToString()) + "," + Val(dr["Qualifying Amount(80TTA)"].ToString()) + "," + Val(dr["Deductible Amount(80TTA)"].ToString()) + "," 
                                    + Val(dr["Other Deductions under Chapter  VIA"].ToString()) + "," + Val(dr["Qualifying Other Deductions under Chapter  VIA"].ToString()) + "," + Val(dr["Deductible Other Deductions under Chapter  VIA"].ToString()) + "," 
                                    + Val(dr["Total Taxable Income"].ToString()) + ",'" + SqlText(dr["Income Tax regime (Y/N)"]) + "'," + Val(dr["Income Tax"].ToString()) + "," + Val(dr["Rebate 87A"].ToString()) + "," 
                                    + Val(dr["Surcharge"].ToString()) + ","+ Val(dr["Cess"].ToString()) + "," + Val(dr["Relife U/S 89"].ToString()) + "," + Val(dr["Net Income Tax"].ToString()) + "," + Val(dr["TDS from prev employer"].ToString()) + ",'" 
                                    + SqlText(dr["Whether rent paid exceeds 1 lakhs(Y/N)"]) + "'," + Val(dr["Total no of PAN of Landlord"].ToString()) + ",'" + SqlText(dr["Landlord 1"]) + "','" + SqlText(dr["Landlord PAN 1"]) + "','" 
                                    + SqlText(dr["Landlord 2"]) + "','" + SqlText(dr["Landlord PAN 2"]) + "','" + SqlText(dr["Landlord 3"]) + "','" + SqlText(dr["Landlord PAN 3"]) + "','" + SqlText(dr["Landlord 4"]) + "','" + SqlText(dr["Landlord PAN 4"]) 
                                    + "','" + SqlText(dr["Whether interest paid to lender(Y/N)"]) + "'," + Val(dr["Total no of PAN of Lender"].ToString()) + ",'" + SqlText(dr["Lender 1"]) + "','" + SqlText(dr["Lender PAN 1"]) + "','" 
                                    + SqlText(dr["Lender 2"]) + "','" + SqlText(dr["Lender PAN 2"]) + "','" + SqlText(dr["Lender 3"]) + "','" + SqlText(dr["Lender PAN 3"]) + "','" + SqlText(dr["Lender 4"]) + "','" + SqlText(dr["Lender PAN 4"]) + "','" 
                                    + SqlText(dr["Whether contributions paid by the trustees(Y/N)"]) + "','" + SqlText(dr["Name of the superannuation fund"]) + "'," + Val(dr["From Date of contribution"].ToString()) + "," + Val(dr["To Date of contribution"].ToString()) + "," 
                                    + Val(dr["Amount of contribution repaid"].ToString()) + "," + Val(dr["Average rate of deduction of tax"].ToString()) + "," + Val(dr["Amount of tax deducted on repayment"].ToString()) + "," + Val(dr["Gross total income including contribution"].ToString()) 
                                    + ",'" + SqlText(dr["DocumentNo"]) + "','" + SqlText(dr["IsModified"]) + "',''),");

                        // Sends a full batch of 1000 tuples and starts a new builder. The
                        // remainder is flushed after the loop.
                        if (LoopCount == 1000)
                        {
                            Party_DALC objParty_DALC = new Party_DALC();
                            objParty_DALC.InsertPartyMaster_DALC_Briradex(sb, sqlString);
                            sb = new StringBuilder();
                            LoopCount = 0;
                        }
                    }

                    if (LoopCount > 0)
                    {
                        Party_DALC objParty_DALC = new Party_DALC();
                        objParty_DALC.InsertPartyMaster_DALC_Briradex(sb, sqlString);
                        sb = new StringBuilder();
                    }

                    IsSuccessfull = true;
                    UtilityFunction.WriteErrorLog_New("Finish Insert Datanase  FILE - " + this.FileName);
                }
                else
                {
                    UtilityFunction.WriteErrorLog("NO RECORD FOUND FOR PARTY MASTER IN EXCEL.");
                }
            }
            catch (Exception ex)
            {
                // In the file-in-use case, the method waits 3 seconds and calls itself again, with
                // no attempt counter, and returns the result of that attempt.
                if (BaseDALC.IsFilebeingUsed)
                {
                    UtilityFunction.WriteErrorLog("Party retry is being execute.");
                    System.Threading.Thread.Sleep(3000);
                    IsSuccessfull = Upload24PartyData_Excel_To_Staging_New();
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Error UPLOAD 24 DATA PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                    UtilityFunction.WriteErrorLog_Excel("Error UPLOAD 24 DATA PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                }

            }
            return IsSuccessfull;
        }

        private double Val(string str)
        {
            double result = 0;

            try
            {
                if (str != "")
                {
                    result = Convert.ToDouble(str);
                }
            }
            catch
            {
            }

            return result;
        }

        /// <summary>
        /// Prepares text for use inside a single-quoted SQL literal by doubling each backslash and
        /// each single quote. For example, "Shop's" becomes "Shop''s" and "a\b" becomes "a\\b". A
        /// null value gives an empty string, and DBNull also gives one through its ToString.
        /// </summary>
        private static string SqlText(object value)
        {
            if (value == null)
                return string.Empty;
            return value.ToString().Replace("\\", "\\\\").Replace("'", "''");
        }


        #endregion


        #region 27Q

        /// <summary>
        /// Reads the 27Q sheet and nets negative PaymentAmount rows in place. It then sends the
        /// rows through the JSON round trip into GST_Push27PartyMaster objects and commits them
        /// with InsertPartyMaster, the same way as the 26Q JSON path. It returns true only when
        /// InsertPartyMaster returns true.
        /// </summary>
        private bool Upload27PartyData_Excel_To_Staging()
        {
            bool IsSuccessfull = false;
            try
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA 27PARTY MASTER : EXCEL TO STAGING CALLED START. FILE - " + this.FileName);

                DataSet dsGstPartyData = new DataSet();
                Party_BLL objParty_BLL = new Party_BLL();
                dsGstPartyData = objParty_BLL.GetData27Partylist_Excel();

                if (dsGstPartyData != null && dsGstPartyData.Tables != null)
                {
                    #region for adujust negative paymets
                    // This netting differs from AdjustNegativePayments in three ways. It matches
                    // on PAN, Section and Rate only, without TAN or FYear. It tries the same date
                    // first, then any date up to the negative's, then any later date. It subtracts
                    // each tax column's absolute value instead of scaling by a ratio. double.Parse
                    // throws on a blank or non-numeric date or amount cell, which sends the whole
                    // file to the catch.
                    DataRow[] drowsNegativePayments = dsGstPartyData.Tables[0].Select("PaymentAmount<0");
                    if (drowsNegativePayments.Length > 0)
                    {
                        foreach (DataRow dr in drowsNegativePayments)
                        {
                            bool adjusted = false;

                            for (int i = 0; i < dsGstPartyData.Tables[0].Rows.Count; i++)
                            {
                                // Adjust against a payment of the same date
                                if (dsGstPartyData.Tables[0].Rows[i]["PAN"].ToString() == dr["PAN"].ToString()
                                    && dsGstPartyData.Tables[0].Rows[i]["Section"].ToString() == dr["Section"].ToString()
                                    && dsGstPartyData.Tables[0].Rows[i]["Rate"].ToString() == dr["Rate"].ToString()
                                    && double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentDate"].ToString()) == double.Parse(dr["PaymentDate"].ToString())
                                    && double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"].ToString()) >= ConvertNegativeToPositiveAmt(double.Parse(dr["PaymentAmount"].ToString())))
                                {
                                    // Take a positive row of 5000 with TDS 50 and total 52, and a
                                    // negative row of -1000 with TDS -10 and total -10.4. The
                                    // positive row becomes 4000, TDS 40 and total 41.6. Each
                                    // subtraction uses the negative row's own tax value, so a
                                    // negative with tax larger than the positive's can push a tax
                                    // column below zero.
                                    adjusted = true;

                                    dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["PaymentAmount"].ToString()));
                                    dsGstPartyData.Tables[0].Rows[i]["TDS"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TDS"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TDS"].ToString()));
                                    dsGstPartyData.Tables[0].Rows[i]["Surcharge"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Surcharge"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Surcharge"].ToString()));
                                    dsGstPartyData.Tables[0].Rows[i]["Cess"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Cess"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Cess"].ToString()));
                                    dsGstPartyData.Tables[0].Rows[i]["TotalDeductedAmt"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TotalDeductedAmt"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TotalDeductedAmt"].ToString()));

                                    dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] = dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] + "," + dr["DocumentNo"];

                                    // AcceptChanges commits the edits on the whole table. The row
                                    // can be matched again by a later negative, using its reduced
                                    // values.
                                    dsGstPartyData.Tables[0].AcceptChanges();
                                    break;
                                }
                            }


                            if (!adjusted)
                            {
                                // Adjust against an earlier payment
                                for (int i = 0; i < dsGstPartyData.Tables[0].Rows.Count; i++)
                                {
                                    // The <= test also admits equal dates, but a same-date
                                    // candidate has already failed the first pass on amount. In
                                    // practice, this pass takes the first row in table order that
                                    // is dated before the negative and large enough.
                                    if (dsGstPartyData.Tables[0].Rows[i]["PAN"].ToString() == dr["PAN"].ToString()
                                      && dsGstPartyData.Tables[0].Rows[i]["Section"].ToString() == dr["Section"].ToString()
                                      && dsGstPartyData.Tables[0].Rows[i]["Rate"].ToString() == dr["Rate"].ToString()
                                      && double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentDate"].ToString()) <= double.Parse(dr["PaymentDate"].ToString())
                                      && double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"].ToString()) >= ConvertNegativeToPositiveAmt(double.Parse(dr["PaymentAmount"].ToString())))
                                    {
                                        adjusted = true;

                                        dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["PaymentAmount"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["TDS"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TDS"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TDS"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["Surcharge"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Surcharge"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Surcharge"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["Cess"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Cess"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Cess"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["TotalDeductedAmt"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TotalDeductedAmt"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TotalDeductedAmt"].ToString()));

                                        dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] = dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] + "," + dr["DocumentNo"];

                                        dsGstPartyData.Tables[0].AcceptChanges();
                                        break;
                                    }
                                }
                            }


                            if (!adjusted)
                            {
                                // Adjust against a later payment
                                for (int i = 0; i < dsGstPartyData.Tables[0].Rows.Count; i++)
                                {
                                    // Last pass: the first row in table order dated after the
                                    // negative that still covers its amount.
                                    if (dsGstPartyData.Tables[0].Rows[i]["PAN"].ToString() == dr["PAN"].ToString()
                                     && dsGstPartyData.Tables[0].Rows[i]["Section"].ToString() == dr["Section"].ToString()
                                     && dsGstPartyData.Tables[0].Rows[i]["Rate"].ToString() == dr["Rate"].ToString()
                                     && double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentDate"].ToString()) > double.Parse(dr["PaymentDate"].ToString())
                                     && double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"].ToString()) >= ConvertNegativeToPositiveAmt(double.Parse(dr["PaymentAmount"].ToString())))
                                    {
                                        adjusted = true;

                                        dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["PaymentAmount"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["PaymentAmount"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["TDS"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TDS"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TDS"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["Surcharge"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Surcharge"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Surcharge"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["Cess"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Cess"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Cess"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["TotalDeductedAmt"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TotalDeductedAmt"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TotalDeductedAmt"].ToString()));

                                        dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] = dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] + "," + dr["DocumentNo"];

                                        dsGstPartyData.Tables[0].AcceptChanges();
                                        break;
                                    }
                                }
                            }



                            // A matched negative row is removed. An unmatched one stays in the
                            // table and reaches the database with its negative amounts.
                            if (adjusted)
                            {
                                dsGstPartyData.Tables[0].Rows.Remove(dr);
                                dsGstPartyData.Tables[0].AcceptChanges();
                            }
                        }
                    }
                    #endregion

                    // The count logged here is taken after netting, so it excludes removed
                    // negative rows.
                    UtilityFunction.WriteErrorLog("UPLOAD DATA 27PARTY MASTER TOTAL RECORD COUNT " + dsGstPartyData.Tables[0].Rows.Count + ": END");


                    string partyData_Excel = string.Empty;

                    UtilityFunction.WriteErrorLog("27PARTY MASTER Data GSON Convert Start : " + DateTime.Now);

                    // Same JSON round trip as the 26Q path. Columns become GST_Push27PartyMaster
                    // properties by name, and null values are skipped.
                    partyData_Excel = JsonConvert.SerializeObject(dsGstPartyData.Tables[0], new JsonSerializerSettings
                    {
                        NullValueHandling = NullValueHandling.Ignore
                    });

                    UtilityFunction.WriteErrorLog("27PARTY MASTER Data GSON Convert End : " + DateTime.Now);

                    List<GST_Push27PartyMaster> objPartyMaster = new List<GST_Push27PartyMaster>();
                    objPartyMaster = JsonConvert.DeserializeObject<List<GST_Push27PartyMaster>>(partyData_Excel, new JsonSerializerSettings
                    {
                        NullValueHandling = NullValueHandling.Ignore
                    }
                        );


                    UtilityFunction.WriteErrorLog("27PARTY MASTER Insert count :" + objPartyMaster.Count.ToString());

                    // Each object is set as DataGST_27Party and passed through AddGST_27Party and
                    // AddPartyRecordRecord. The single InsertPartyMaster call below then decides
                    // success for the file.
                    foreach (GST_Push27PartyMaster objPartyMaster1 in objPartyMaster)
                    {
                        objParty_BLL.DataGST_27Party = objPartyMaster1;
                        objParty_BLL.AddGST_27Party();
                        objParty_BLL.AddPartyRecordRecord();
                    }


                    if (objParty_BLL.InsertPartyMaster(out webex))
                    {
                        UtilityFunction.WriteErrorLog("27PARTY MASTER Excel DATA INSERT ** SUCCESSFULLY ** : END");
                        IsSuccessfull = true;
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("27PARTY MASTER Excel DATA Insert Error In database" + webex.DatabaseError);
                        UtilityFunction.WriteErrorLog_Excel("27PARTY MASTER Excel DATA Insert Error In database" + webex.DatabaseError);
                    }

                }
                else
                {
                    UtilityFunction.WriteErrorLog("NO RECORD FOUND FOR 27PARTY MASTER IN EXCEL.");
                }
                UtilityFunction.WriteErrorLog("UPLOAD DATA 27PARTY MASTER : EXCEL TO STAGING CALLED End. FILE - " + this.FileName);




            }
            catch (Exception ex)
            {
                // In the file-in-use case, the method waits 3 seconds and calls itself again, with
                // no attempt counter.
                if (BaseDALC.IsFilebeingUsed)
                {
                    UtilityFunction.WriteErrorLog("27Party retry is being execute.");
                    System.Threading.Thread.Sleep(3000);
                    IsSuccessfull = Upload27PartyData_Excel_To_Staging();
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Error UPLOAD DATA 27PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                    UtilityFunction.WriteErrorLog_Excel("Error UPLOAD DATA 27PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                }

            }
            return IsSuccessfull;
        }

        #endregion

        #region 28Q

        
        /// <summary>
        /// Reads the 27EQ sheet and nets negative CollectAmount rows. It then merges rows that
        /// agree on every non-amount field by summing their amounts, and writes the result to
        /// tds_28partymaster as batched multi-row INSERT text. A null DataSet leaves the method
        /// returning false without a log line, because there is no else branch.
        /// </summary>
        private bool Upload28PartyData_Excel_To_Staging()
        {
            bool IsSuccessfull = false;
            try
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA 28PARTY MASTER : EXCEL TO STAGING CALLED START. FILE - " + this.FileName);
                UtilityFunction.WriteErrorLog_New("Start Reading FILE - " + this.FileName);
                DataSet dsGstPartyData = new DataSet();
                Party_BLL objParty_BLL = new Party_BLL();
                dsGstPartyData = objParty_BLL.GetData28Partylist_Excel();                

                if (dsGstPartyData != null && dsGstPartyData.Tables != null)
                {
                    #region for adujust negative paymets
                    // The netting is the same three-pass scheme as the 27Q path, with
                    // CollectAmount, CollectDate, TCS and TotalCollectedAmt in place of the
                    // payment columns. Matching uses PAN, Section and Rate.
                    DataRow[] drowsNegativePayments = dsGstPartyData.Tables[0].Select("CollectAmount<0");
                    if (drowsNegativePayments.Length > 0)
                    {
                        foreach (DataRow dr in drowsNegativePayments)
                        {
                            bool adjusted = false;

                            // Adjust against a collection of the same date
                            for (int i = 0; i < dsGstPartyData.Tables[0].Rows.Count; i++)
                            {
                                if (dsGstPartyData.Tables[0].Rows[i]["PAN"].ToString() == dr["PAN"].ToString()
                                    && dsGstPartyData.Tables[0].Rows[i]["Section"].ToString() == dr["Section"].ToString()
                                    && dsGstPartyData.Tables[0].Rows[i]["Rate"].ToString() == dr["Rate"].ToString()
                                    && double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectDate"].ToString()) == double.Parse(dr["CollectDate"].ToString())
                                    && double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectAmount"].ToString()) >= ConvertNegativeToPositiveAmt(double.Parse(dr["CollectAmount"].ToString())))
                                {
                                    adjusted = true;

                                    // For example, a positive collection of 8000 with TCS 80
                                    // against a negative of -3000 with TCS -30 leaves 5000 and TCS
                                    // 50.
                                    dsGstPartyData.Tables[0].Rows[i]["CollectAmount"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectAmount"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["CollectAmount"].ToString()));
                                    dsGstPartyData.Tables[0].Rows[i]["TCS"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TCS"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TCS"].ToString()));
                                    dsGstPartyData.Tables[0].Rows[i]["Surcharge"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Surcharge"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Surcharge"].ToString()));
                                    dsGstPartyData.Tables[0].Rows[i]["Cess"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Cess"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Cess"].ToString()));
                                    dsGstPartyData.Tables[0].Rows[i]["TotalCollectedAmt"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TotalCollectedAmt"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TotalCollectedAmt"].ToString()));

                                    dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] = dsGstPartyData.Tables[0].Rows[i]["DocumentNo"].ToString() + "," + dr["DocumentNo"].ToString();

                                    dsGstPartyData.Tables[0].AcceptChanges();
                                    break;
                                }
                            }


                            if (!adjusted)
                            {
                                // Adjust against an earlier collection
                                for (int i = 0; i < dsGstPartyData.Tables[0].Rows.Count; i++)
                                {
                                    if (dsGstPartyData.Tables[0].Rows[i]["PAN"].ToString() == dr["PAN"].ToString()
                                      && dsGstPartyData.Tables[0].Rows[i]["Section"].ToString() == dr["Section"].ToString()
                                      && dsGstPartyData.Tables[0].Rows[i]["Rate"].ToString() == dr["Rate"].ToString()
                                      && double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectDate"].ToString()) <= double.Parse(dr["CollectDate"].ToString())
                                      && double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectAmount"].ToString()) >= ConvertNegativeToPositiveAmt(double.Parse(dr["CollectAmount"].ToString())))
                                    {
                                        adjusted = true;

                                        dsGstPartyData.Tables[0].Rows[i]["CollectAmount"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectAmount"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["CollectAmount"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["TCS"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TCS"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TCS"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["Surcharge"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Surcharge"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Surcharge"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["Cess"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Cess"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Cess"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["TotalCollectedAmt"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TotalCollectedAmt"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TotalCollectedAmt"].ToString()));

                                        dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] = dsGstPartyData.Tables[0].Rows[i]["DocumentNo"].ToString() + "," + dr["DocumentNo"].ToString();

                                        dsGstPartyData.Tables[0].AcceptChanges();
                                        break;
                                    }
                                }
                            }


                            if (!adjusted)
                            {
                                // Adjust against a later collection
                                for (int i = 0; i < dsGstPartyData.Tables[0].Rows.Count; i++)
                                {
                                    if (dsGstPartyData.Tables[0].Rows[i]["PAN"].ToString() == dr["PAN"].ToString()
                                     && dsGstPartyData.Tables[0].Rows[i]["Section"].ToString() == dr["Section"].ToString()
                                     && dsGstPartyData.Tables[0].Rows[i]["Rate"].ToString() == dr["Rate"].ToString()
                                     && double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectDate"].ToString()) > double.Parse(dr["CollectDate"].ToString())
                                     && double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectAmount"].ToString()) >= ConvertNegativeToPositiveAmt(double.Parse(dr["CollectAmount"].ToString())))
                                    {
                                        adjusted = true;

                                        dsGstPartyData.Tables[0].Rows[i]["CollectAmount"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["CollectAmount"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["CollectAmount"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["TCS"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TCS"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TCS"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["Surcharge"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Surcharge"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Surcharge"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["Cess"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["Cess"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["Cess"].ToString()));
                                        dsGstPartyData.Tables[0].Rows[i]["TotalCollectedAmt"] = double.Parse(dsGstPartyData.Tables[0].Rows[i]["TotalCollectedAmt"].ToString()) - ConvertNegativeToPositiveAmt(double.Parse(dr["TotalCollectedAmt"].ToString()));

                                        dsGstPartyData.Tables[0].Rows[i]["DocumentNo"] = dsGstPartyData.Tables[0].Rows[i]["DocumentNo"].ToString() + "," + dr["DocumentNo"].ToString();

                                        dsGstPartyData.Tables[0].AcceptChanges();
                                        break;
                                    }
                                }
                            }



                            // A matched negative row is removed before grouping. An unmatched one
                            // stays and is grouped and summed with any identical rows.
                            if (adjusted)
                            {
                                dsGstPartyData.Tables[0].Rows.Remove(dr);
                                dsGstPartyData.Tables[0].AcceptChanges();
                            }
                        }
                    }
                    #endregion
                    
                    StringBuilder sb = new StringBuilder();
                    DataTable dtOutput = new DataTable();
                    // The three challan columns are added when the sheet lacks them, so the
                    // projection below never references a missing name. Newly added columns hold
                    // DBNull in every row.
                    if (dsGstPartyData.Tables[0].Columns.Contains("ChallanNo") == false)
                    {
                        dsGstPartyData.Tables[0].Columns.Add("ChallanNo");
                    }
                    if (dsGstPartyData.Tables[0].Columns.Contains("BSRCode") == false)
                    {
                        dsGstPartyData.Tables[0].Columns.Add("BSRCode");
                    }
                    if (dsGstPartyData.Tables[0].Columns.Contains("ChallanDate") == false)
                    {
                        dsGstPartyData.Tables[0].Columns.Add("ChallanDate");
                    }
                    // Projects each row into named fields, then groups on every field except the
                    // five amounts. Rows that agree on all of those fields, including DocumentNo,
                    // CollectDate and every flag, collapse into one row whose amounts are summed
                    // as decimals. For example, two otherwise identical rows of 1000 and 500
                    // become one row of 1500. A DBNull amount makes Convert.ToDecimal throw
                    // InvalidCastException, and the catch handles it.
                    var Items = (from alldata in dsGstPartyData.Tables[0].AsEnumerable()
                                 select new
                                 {
                                     CollecteeCode = alldata["CollecteeCode"],
                                     CollecteeName = alldata["CollecteeName"],
                                     VendorID = alldata["VendorID"],
                                     Section = alldata["Section"],
                                     PAN = alldata["PAN"],
                                     DocumentNo = alldata["DocumentNo"],
                                     LowerCollectionFlag = alldata["LowerCollectionFlag"],
                                     CertificateNo = alldata["CertificateNo"],
                                     Tan = alldata["Tan"],
                                     Fyear = alldata["Fyear"],
                                     CollectAmount = alldata["CollectAmount"],
                                     CollectDate = alldata["CollectDate"],
                                     Rate = alldata["Rate"],
                                     TCS = alldata["TCS"],
                                     Surcharge = alldata["Surcharge"],
                                     Cess = alldata["Cess"],
                                     TotalCollectedAmt = alldata["TotalCollectedAmt"],
                                     GrossingUpIndicator = alldata["GrossingUpIndicator"],
                                     Is_Collectee_NonResident = alldata["Is_Collectee_NonResident"],
                                     Is_Permanent_Establishment_in_India = alldata["Is_Permanent_Establishment_in_India"],
                                     Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs = alldata["Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs"],
                                     Is_Services_for_which_cash_received_exceeds_2_lacs = alldata["Is_Services_for_which_cash_received_exceeds_2_lacs"],
                                     Is_Sale_of_Motor_vehicle_of_more_than_10_lacs = alldata["Is_Sale_of_Motor_vehicle_of_more_than_10_lacs"],
                                     Is_Tendu_leaves = alldata["Is_Tendu_leaves"],
                                     Is_Mining_and_Quarrying = alldata["Is_Mining_and_Quarrying"],
                                     Is_Scrap = alldata["Is_Scrap"],
                                     Is_Parking_Lot = alldata["Is_Parking_Lot"],
                                     Is_Toll_Plaza = alldata["Is_Toll_Plaza"],
                                     Is_Any_other_forest_product_not_being_timber_or_tendu_leave = alldata["Is_Any_other_forest_product_not_being_timber_or_tendu_leave"],
                                     Is_Timber_obtained_under_any_mode_other_than_forest_lease = alldata["Is_Timber_obtained_under_any_mode_other_than_forest_lease"],
                                     Is_Timber_obtained_under_a_forest_lease = alldata["Is_Timber_obtained_under_a_forest_lease"],
                                     Is_Alcoholic_liquor_for_human_consumption = alldata["Is_Alcoholic_liquor_for_human_consumption"],
                                     Is_Purchase_of_Coal_Lignite_or_Iron_Ore = alldata["Is_Purchase_of_Coal_Lignite_or_Iron_Ore"],
                                     Is_Purchase_of_Bullion_or_Jewellery = alldata["Is_Purchase_of_Bullion_or_Jewellery"],
                                     Is_Payment_for_Overseas_Tour_Package = alldata["Is_Payment_for_Overseas_Tour_Package"],
                                     Is_Foreign_Remittance_under_LRS_for_education = alldata["Is_Foreign_Remittance_under_LRS_for_education"],
                                     Is_Foreign_Remittance_under_LRS_in_other_cases = alldata["Is_Foreign_Remittance_under_LRS_in_other_cases"],
                                     Is_Receipt_on_Sale_of_other_goods = alldata["Is_Receipt_on_Sale_of_other_goods"],
                                     IsModified = alldata["IsModified"],
                                     ChallanNo = alldata["ChallanNo"],
                                     BSRCode = alldata["BSRCode"],
                                     ChallanDate = alldata["ChallanDate"]
                                 }
                                 into m
                                 group m by new
                                 {
                                     // Grouping compares the boxed cell values. DBNull.Value is a
                                     // single instance, so empty cells in the same column compare
                                     // equal and do not split a group.
                                     CollecteeCode = m.CollecteeCode,
                                     CollecteeName = m.CollecteeName,
                                     VendorID = m.VendorID,
                                     LowerCollectionFlag = m.LowerCollectionFlag,
                                     CertificateNo = m.CertificateNo,
                                     Tan = m.Tan,
                                     Fyear = m.Fyear,
                                     PAN = m.PAN,
                                     DocumentNo = m.DocumentNo,
                                     Section = m.Section,
                                     Rate = m.Rate,
                                     CollectDate = m.CollectDate,
                                     GrossingUpIndicator = m.GrossingUpIndicator,
                                     Is_Collectee_NonResident = m.Is_Collectee_NonResident,
                                     Is_Permanent_Establishment_in_India = m.Is_Permanent_Establishment_in_India,
                                     Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs = m.Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs,
                                     Is_Services_for_which_cash_received_exceeds_2_lacs = m.Is_Services_for_which_cash_received_exceeds_2_lacs,
                                     Is_Sale_of_Motor_vehicle_of_more_than_10_lacs = m.Is_Sale_of_Motor_vehicle_of_more_than_10_lacs,
                                     Is_Tendu_leaves = m.Is_Tendu_leaves,
                                     Is_Mining_and_Quarrying = m.Is_Mining_and_Quarrying,
                                     Is_Scrap = m.Is_Scrap,
                                     Is_Parking_Lot = m.Is_Parking_Lot,
                                     Is_Toll_Plaza = m.Is_Toll_Plaza,
                                     Is_Any_other_forest_product_not_being_timber_or_tendu_leave = m.Is_Any_other_forest_product_not_being_timber_or_tendu_leave,
                                     Is_Timber_obtained_under_any_mode_other_than_forest_lease = m.Is_Timber_obtained_under_any_mode_other_than_forest_lease,
                                     Is_Timber_obtained_under_a_forest_lease = m.Is_Timber_obtained_under_a_forest_lease,
                                     Is_Alcoholic_liquor_for_human_consumption = m.Is_Alcoholic_liquor_for_human_consumption,
                                     Is_Purchase_of_Coal_Lignite_or_Iron_Ore = m.Is_Purchase_of_Coal_Lignite_or_Iron_Ore,
                                     Is_Purchase_of_Bullion_or_Jewellery = m.Is_Purchase_of_Bullion_or_Jewellery,
                                     Is_Payment_for_Overseas_Tour_Package = m.Is_Payment_for_Overseas_Tour_Package,
                                     Is_Foreign_Remittance_under_LRS_for_education = m.Is_Foreign_Remittance_under_LRS_for_education,
                                     Is_Foreign_Remittance_under_LRS_in_other_cases = m.Is_Foreign_Remittance_under_LRS_in_other_cases,
                                     Is_Receipt_on_Sale_of_other_goods = m.Is_Receipt_on_Sale_of_other_goods,
                                     IsModified = m.IsModified,
                                     ChallanNo = m.ChallanNo,
                                     BSRCode = m.BSRCode,
                                     ChallanDate = m.ChallanDate
                                 } into g
                                 select new
                                 {
                                     CollecteeCode = g.Key.CollecteeCode,
                                     CollecteeName = g.Key.CollecteeName,
                                     VendorID = g.Key.VendorID,
                                     Section = g.Key.Section,
                                     PAN = g.Key.PAN,
                                     DocumentNo = g.Key.DocumentNo,
                                     LowerCollectionFlag = g.Key.LowerCollectionFlag,
                                     CertificateNo = g.Key.CertificateNo,
                                     Tan = g.Key.Tan,
                                     Fyear = g.Key.Fyear,
                                     CollectAmount = g.Sum(x => Convert.ToDecimal(x.CollectAmount)),
                                     CollectDate = g.Key.CollectDate,
                                     Rate = g.Key.Rate,
                                     TCS = g.Sum(x => Convert.ToDecimal(x.TCS)),
                                     Surcharge = g.Sum(x => Convert.ToDecimal(x.Surcharge)),
                                     Cess = g.Sum(x => Convert.ToDecimal(x.Cess)),
                                     TotalCollectedAmt = g.Sum(x => Convert.ToDecimal(x.TotalCollectedAmt)),
                                     GrossingUpIndicator = g.Key.GrossingUpIndicator,
                                     Is_Collectee_NonResident = g.Key.Is_Collectee_NonResident,
                                     Is_Permanent_Establishment_in_India = g.Key.Is_Permanent_Establishment_in_India,
                                     Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs = g.Key.Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs,
                                     Is_Services_for_which_cash_received_exceeds_2_lacs = g.Key.Is_Services_for_which_cash_received_exceeds_2_lacs,
                                     Is_Sale_of_Motor_vehicle_of_more_than_10_lacs = g.Key.Is_Sale_of_Motor_vehicle_of_more_than_10_lacs,
                                     Is_Tendu_leaves = g.Key.Is_Tendu_leaves,
                                     Is_Mining_and_Quarrying = g.Key.Is_Mining_and_Quarrying,
                                     Is_Scrap = g.Key.Is_Scrap,
                                     Is_Parking_Lot = g.Key.Is_Parking_Lot,
                                     Is_Toll_Plaza = g.Key.Is_Toll_Plaza,
                                     Is_Any_other_forest_product_not_being_timber_or_tendu_leave = g.Key.Is_Any_other_forest_product_not_being_timber_or_tendu_leave,
                                     Is_Timber_obtained_under_any_mode_other_than_forest_lease = g.Key.Is_Timber_obtained_under_any_mode_other_than_forest_lease,
                                     Is_Timber_obtained_under_a_forest_lease = g.Key.Is_Timber_obtained_under_a_forest_lease,
                                     Is_Alcoholic_liquor_for_human_consumption = g.Key.Is_Alcoholic_liquor_for_human_consumption,
                                     Is_Purchase_of_Coal_Lignite_or_Iron_Ore = g.Key.Is_Purchase_of_Coal_Lignite_or_Iron_Ore,
                                     Is_Purchase_of_Bullion_or_Jewellery = g.Key.Is_Purchase_of_Bullion_or_Jewellery,
                                     Is_Payment_for_Overseas_Tour_Package = g.Key.Is_Payment_for_Overseas_Tour_Package,
                                     Is_Foreign_Remittance_under_LRS_for_education = g.Key.Is_Foreign_Remittance_under_LRS_for_education,
                                     Is_Foreign_Remittance_under_LRS_in_other_cases = g.Key.Is_Foreign_Remittance_under_LRS_in_other_cases,
                                     Is_Receipt_on_Sale_of_other_goods = g.Key.Is_Receipt_on_Sale_of_other_goods,
                                     IsModified = g.Key.IsModified,
                                     ChallanNo = g.Key.ChallanNo,
                                     BSRCode = g.Key.BSRCode,
                                     ChallanDate = g.Key.ChallanDate
                                 }
                                );

                    // Clone copies the columns but no rows. dtOutput therefore has the source
                    // table's column order, with any added challan columns at the end.
                    dtOutput = dsGstPartyData.Tables[0].Clone();

                    foreach (var x in Items)
                    {
                        // Rows.Add places values by position, so this argument order must follow
                        // the cloned table's column order. Amounts are rounded to 2 decimal places
                        // with round-to-even on exact ties, so 1500.456 becomes 1500.46 and 1.005
                        // becomes 1.00.
                        dtOutput.Rows.Add(x.CollecteeCode, x.CollecteeName, x.VendorID, x.Section, x.PAN, x.DocumentNo, x.LowerCollectionFlag, x.CertificateNo, x.Tan, x.Fyear, Math.Round(Convert.ToDecimal((x.CollectAmount)), 2), x.CollectDate, x.Rate, Math.Round(Convert.ToDecimal(x.TCS), 2), Math.Round(Convert.ToDecimal(x.Surcharge), 2), Math.Round(Convert.ToDecimal(x.Cess), 2), Math.Round(Convert.ToDecimal(x.TotalCollectedAmt), 2), x.GrossingUpIndicator, x.Is_Collectee_NonResident, x.Is_Permanent_Establishment_in_India, x.Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, x.Is_Services_for_which_cash_received_exceeds_2_lacs, x.Is_Sale_of_Motor_vehicle_of_more_than_10_lacs, x.Is_Tendu_leaves, x.Is_Mining_and_Quarrying, x.Is_Scrap, x.Is_Parking_Lot, x.Is_Toll_Plaza, x.Is_Any_other_forest_product_not_being_timber_or_tendu_leave, x.Is_Timber_obtained_under_any_mode_other_than_forest_lease, x.Is_Timber_obtained_under_a_forest_lease, x.Is_Alcoholic_liquor_for_human_consumption, x.Is_Purchase_of_Coal_Lignite_or_Iron_Ore, x.Is_Purchase_of_Bullion_or_Jewellery, x.Is_Payment_for_Overseas_Tour_Package, x.Is_Foreign_Remittance_under_LRS_for_education, x.Is_Foreign_Remittance_under_LRS_in_other_cases, x.Is_Receipt_on_Sale_of_other_goods, x.IsModified, x.ChallanNo, x.BSRCode, x.ChallanDate);
                    }



                    // LowerCollectionFlag is removed after the rows are filled. It takes part in
                    // grouping but is left out of the INSERT column list.
                    dtOutput.Columns.Remove("LowerCollectionFlag");
                    dtOutput.AcceptChanges();
                    // The INSERT head is built from dtOutput's remaining columns, plus ErrorMsg
                    // with its trailing comma dropped, the same way as the 26Q head.
                    string sqlString = "Insert into tds_28partymaster (";

                    foreach (System.Data.DataColumn dc in dtOutput.Columns)
                    {
                        sqlString = sqlString + dc.ColumnName + ",";
                    }
                    sqlString = sqlString + "ErrorMsg,";
                    sqlString = sqlString.Substring(0, sqlString.Length - 1) + ") values ";

                    int LoopCount = 0;
                    UtilityFunction.WriteErrorLog_New("Finish Reading  FILE - " + this.FileName);
                    UtilityFunction.WriteErrorLog_New("Start Insert Database FILE - " + this.FileName);
                    foreach (System.Data.DataRow dr in dtOutput.Rows)
                    {
                        
                        
                        LoopCount = LoopCount + 1;
                        // Values are appended in dtOutput's column order. Text passes through
                        // SqlText, with PAN upper-cased. Numbers pass through Val, so the rounded
                        // decimals are written back as doubles. A blank ChallanDate is written as
                        // '0', and '' fills ErrorMsg.
                        if (dsGstPartyData.Tables[0].Columns.Contains("ChallanNo") && dsGstPartyData.Tables[0].Columns.Contains("ChallanDate") && dsGstPartyData.Tables[0].Columns.Contains("BSRCode"))
                        {
                            sb.Append("('" + SqlText(dr["CollecteeCode"]) + "','" + SqlText(dr["CollecteeName"]) + "','" + SqlText(dr["VendorID"]) + "','" + SqlText(dr["Section"]) + "','" + SqlText(dr["PAN"].ToString().ToUpper()) + "','" + SqlText(dr["DocumentNo"]) + "','" + SqlText(dr["Reason"]) + "','" + SqlText(dr["CertificateNo"]) + "','" + SqlText(dr["Tan"]) + "'," + Val(dr["Fyear"].ToString()) + "," + Val(dr["CollectAmount"].ToString()) + "," + Val(dr["CollectDate"].ToString()) + ","
                                + Val(dr["Rate"].ToString()) + "," + Val(dr["TCS"].ToString()) + "," + Val(dr["Surcharge"].ToString()) + "," + Val(dr["Cess"].ToString()) + "," + Val(dr["TotalCollectedAmt"].ToString()) + ",'" + SqlText(dr["GrossingUpIndicator"]) + "','" + SqlText(dr["Is_Collectee_NonResident"]) + "','"
                                + SqlText(dr["Is_Permanent_Establishment_in_India"]) + "','" + SqlText(dr["Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs"]) + "','" + SqlText(dr["Is_Services_for_which_cash_received_exceeds_2_lacs"]) + "','" + SqlText(dr["Is_Sale_of_Motor_vehicle_of_more_than_10_lacs"]) + "','" 
                                + SqlText(dr["Is_Tendu_leaves"]) + "','" + SqlText(dr["Is_Mining_and_Quarrying"]) + "','" + SqlText(dr["Is_Scrap"]) + "','" + SqlText(dr["Is_Parking_Lot"]) + "','" + SqlText(dr["Is_Toll_Plaza"]) + "','" + SqlText(dr["Is_Any_other_forest_product_not_being_timber_or_tendu_leave"]) + "','" 
                                + SqlText(dr["Is_Timber_obtained_under_any_mode_other_than_forest_lease"]) + "','" + SqlText(dr["Is_Timber_obtained_under_a_forest_lease"]) + "','" + SqlText(dr["Is_Alcoholic_liquor_for_human_consumption"]) + "','" + SqlText(dr["Is_Purchase_of_Coal_Lignite_or_Iron_Ore"]) + "','" + SqlText(dr["Is_Purchase_of_Bullion_or_Jewellery"]) + "','"
                                + SqlText(dr["Is_Payment_for_Overseas_Tour_Package"]) + "','" + SqlText(dr["Is_Foreign_Remittance_under_LRS_for_education"]) + "','" + SqlText(dr["Is_Foreign_Remittance_under_LRS_in_other_cases"]) + "','" + SqlText(dr["Is_Receipt_on_Sale_of_other_goods"]) + "','" + SqlText(dr["IsModified"]) + "','" + SqlText(dr["ChallanNo"]) + "','" + SqlText(dr["BSRCode"]) + "','" + (dr["ChallanDate"].ToString().Trim() == "" ? "0" : SqlText(dr["ChallanDate"])) + "',''),");
                        }
                        else
                        {
                            sb.Append("('" + SqlText(dr["CollecteeCode"]) + "','" + SqlText(dr["CollecteeName"]) + "','" + SqlText(dr["VendorID"]) + "','" + SqlText(dr["Section"]) + "','" + SqlText(dr["PAN"].ToString().ToUpper()) + "','" + SqlText(dr["DocumentNo"]) + "','" + SqlText(dr["Reason"]) + "','" + SqlText(dr["CertificateNo"]) + "','" + SqlText(dr["Tan"]) + "'," + Val(dr["Fyear"].ToString()) + "," + Val(dr["CollectAmount"].ToString()) + "," + Val(dr["CollectDate"].ToString()) + ","
                                + Val(dr["Rate"].ToString()) + "," + Val(dr["TCS"].ToString()) + "," + Val(dr["Surcharge"].ToString()) + "," + Val(dr["Cess"].ToString()) + "," + Val(dr["TotalCollectedAmt"].ToString()) + ",'" + SqlText(dr["GrossingUpIndicator"]) + "','" + SqlText(dr["Is_Collectee_NonResident"]) + "','"
                                + SqlText(dr["Is_Permanent_Establishment_in_India"]) + "','" + SqlText(dr["Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs"]) + "','" + SqlText(dr["Is_Services_for_which_cash_received_exceeds_2_lacs"]) + "','" + SqlText(dr["Is_Sale_of_Motor_vehicle_of_more_than_10_lacs"]) + "','"
                                + SqlText(dr["Is_Tendu_leaves"]) + "','" + SqlText(dr["Is_Mining_and_Quarrying"]) + "','" + SqlText(dr["Is_Scrap"]) + "','" + SqlText(dr["Is_Parking_Lot"]) + "','" + SqlText(dr["Is_Toll_Plaza"]) + "','" + SqlText(dr["Is_Any_other_forest_product_not_being_timber_or_tendu_leave"]) + "','"
                                + SqlText(dr["Is_Timber_obtained_under_any_mode_other_than_forest_lease"]) + "','" + SqlText(dr["Is_Timber_obtained_under_a_forest_lease"]) + "','" + SqlText(dr["Is_Alcoholic_liquor_for_human_consumption"]) + "','" + SqlText(dr["Is_Purchase_of_Coal_Lignite_or_Iron_Ore"]) + "','" + SqlText(dr["Is_Purchase_of_Bullion_or_Jewellery"]) + "','"
                                + SqlText(dr["Is_Payment_for_Overseas_Tour_Package"]) + "','" + SqlText(dr["Is_Foreign_Remittance_under_LRS_for_education"]) + "','" + SqlText(dr["Is_Foreign_Remittance_under_LRS_in_other_cases"]) + "','" + SqlText(dr["Is_Receipt_on_Sale_of_other_goods"]) + "','" + SqlText(dr["IsModified"]) + "',''),");
                        }

                        // Sends a full batch of 1000 tuples and starts a new builder. The
                        // remainder is flushed after the loop.
                        if (LoopCount == 1000)
                        {
                            Party_DALC objParty_DALC = new Party_DALC();
                            objParty_DALC.InsertPartyMaster_DALC_Briradex(sb, sqlString);
                            sb = new StringBuilder();
                            LoopCount = 0;
                        }
                    }

                    if (LoopCount > 0)
                    {
                        Party_DALC objParty_DALC = new Party_DALC();
                        objParty_DALC.InsertPartyMaster_DALC_Briradex(sb, sqlString);
                        sb = new StringBuilder();
                    }

                    // Also reached when every row was removed or grouped away. In that case no
                    // insert call is made, but the method still reports success.
                    IsSuccessfull = true;
                    UtilityFunction.WriteErrorLog_New("Finish Insert Datanase  FILE - " + this.FileName);
                }

            }
            catch (Exception ex)
            {
                // In the file-in-use case, the method waits 3 seconds and calls itself again, with
                // no attempt counter.
                if (BaseDALC.IsFilebeingUsed)
                {
                    UtilityFunction.WriteErrorLog("28Party retry is being execute.");
                    System.Threading.Thread.Sleep(3000);
                    IsSuccessfull = Upload28PartyData_Excel_To_Staging();
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Error UPLOAD DATA 28PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                    UtilityFunction.WriteErrorLog_Excel("Error UPLOAD DATA 28PARTY MASTER : Excel To Staging CALLED " + ex.Message);
                }
            }
            return IsSuccessfull;
        }

        #endregion

        #region Challan

        /// <summary>
        /// JSON-based challan path. It reads the challan sheet, converts its rows into
        /// GST_PushChallanMaster objects through a Json.NET round trip, adds each one to the BLL,
        /// and commits them with InsertPartyMaster. There is no negative netting or grouping here.
        /// It returns true only when InsertPartyMaster returns true.
        /// </summary>
        private bool UploadChallanData_Excel_To_Staging()
        {
            bool IsSuccessfull = false;
            try
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Challan : EXCEL TO STAGING CALLED START. FILE - " + this.FileName);

                DataSet dsGstPartyData = new DataSet();
                Party_BLL objParty_BLL = new Party_BLL();
                dsGstPartyData = objParty_BLL.GetDataChallanlist_Excel();

                if (dsGstPartyData != null && dsGstPartyData.Tables != null)
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA Challan TOTAL RECORD COUNT " + dsGstPartyData.Tables[0].Rows.Count + ": END");


                    string partyData_Excel = string.Empty;

                    UtilityFunction.WriteErrorLog("Challan MASTER Data GSON Convert Start : " + DateTime.Now);

                    partyData_Excel = JsonConvert.SerializeObject(dsGstPartyData.Tables[0], new JsonSerializerSettings
                    {
                        NullValueHandling = NullValueHandling.Ignore
                    });

                    UtilityFunction.WriteErrorLog("Challan MASTER Data GSON Convert End : " + DateTime.Now);

                    List<GST_PushChallanMaster> objChallanMaster = new List<GST_PushChallanMaster>();
                    objChallanMaster = JsonConvert.DeserializeObject<List<GST_PushChallanMaster>>(partyData_Excel, new JsonSerializerSettings
                    {
                        NullValueHandling = NullValueHandling.Ignore
                    }
                        );

                    UtilityFunction.WriteErrorLog("Challan MASTER Insert count :" + objChallanMaster.Count.ToString());

                    // Each object is set as DataGST_Challan and passed through AddGST_Challan and
                    // AddPartyRecordRecord. The single InsertPartyMaster call below then decides
                    // success for the file.
                    foreach (GST_PushChallanMaster objPartyMaster1 in objChallanMaster)
                    {
                        objParty_BLL.DataGST_Challan = objPartyMaster1;
                        objParty_BLL.AddGST_Challan();
                        objParty_BLL.AddPartyRecordRecord();
                    }

                    if (objParty_BLL.InsertPartyMaster(out webex))
                    {
                        UtilityFunction.WriteErrorLog("Challan Excel DATA INSERT ** SUCCESSFULLY ** : END");
                        IsSuccessfull = true;
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("Challan Excel DATA Insert Error In database" + webex.DatabaseError);
                        UtilityFunction.WriteErrorLog_Excel("Challan Excel DATA Insert Error In database" + webex.DatabaseError);
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("NO RECORD FOUND FOR Challan IN EXCEL.");
                }
                UtilityFunction.WriteErrorLog("UPLOAD Challan MASTER : EXCEL TO STAGING CALLED End. FILE - " + this.FileName);
            }
            catch (Exception ex)
            {
                // In the file-in-use case, the method waits 3 seconds and calls itself again, with
                // no attempt counter.
                if (BaseDALC.IsFilebeingUsed)
                {
                    UtilityFunction.WriteErrorLog("Challan retry is being execute.");
                    System.Threading.Thread.Sleep(3000);
                    IsSuccessfull = UploadChallanData_Excel_To_Staging();
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Error UPLOAD DATA Challan : Excel To Staging CALLED " + ex.Message);
                    UtilityFunction.WriteErrorLog_Excel("Error UPLOAD DATA Challan : Excel To Staging CALLED " + ex.Message);
                }

            }
            return IsSuccessfull;
        }

        #endregion

        #region New Functions

        /// <summary>
        /// Sets BasePath from the ServerConfig/FolderPath node of Config/ConfigFile.xml in the
        /// service directory, and also returns it.
        /// </summary>
        private string GetBasePath()
        {
            if (System.IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml"))
            {
                XmlDocument doc = new XmlDocument();
                doc.Load(System.AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml");

                XmlNode adrs = doc.SelectSingleNode("ServerConfig/FolderPath");
                if (adrs != null)
                {
                    // If FolderPath is present but empty, or the node is missing, BasePath falls
                    // back to a Staging folder under the service directory. If ConfigFile.xml does
                    // not exist, BasePath is left as it was. A malformed XML file makes doc.Load
                    // throw, which ends InsertData.
                    if (doc.SelectSingleNode("ServerConfig/FolderPath").InnerText != "")
                        BasePath = adrs.InnerText ?? string.Empty;
                    else
                        BasePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Staging");
                }
                else
                    BasePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Staging");
            }

            return BasePath;
        }

        /// <summary>
        /// Creates each inbox folder together with its Complete and Failed subfolders. Subfolders
        /// are created only when their parent inbox is missing; if the inbox already exists, they
        /// are not checked. If a subfolder is missing, the later File.Move fails and MoveExcelFile
        /// logs the error.
        /// </summary>
        private void CreateRespectiveFolders()
        {
            if (!Directory.Exists(BasePath + "/26Q_Party"))
            {
                Directory.CreateDirectory(BasePath + "/26Q_Party");
                Directory.CreateDirectory(BasePath + "/26Q_Party/CompleteParty");
                Directory.CreateDirectory(BasePath + "/26Q_Party/FailedParty");
            }
            if (!Directory.Exists(BasePath + "/27Q_Party"))
            {
                Directory.CreateDirectory(BasePath + "/27Q_Party");
                Directory.CreateDirectory(BasePath + "/27Q_Party/CompleteParty");
                Directory.CreateDirectory(BasePath + "/27Q_Party/FailedParty");
            }
            if (!Directory.Exists(BasePath + "/27EQ_Party"))
            {
                Directory.CreateDirectory(BasePath + "/27EQ_Party");
                Directory.CreateDirectory(BasePath + "/27EQ_Party/CompleteParty");
                Directory.CreateDirectory(BasePath + "/27EQ_Party/FailedParty");
            }
            if (!Directory.Exists(BasePath + "/Challan"))
            {
                Directory.CreateDirectory(BasePath + "/Challan");
                Directory.CreateDirectory(BasePath + "/Challan/CompleteChallan");
                Directory.CreateDirectory(BasePath + "/Challan/FailedChallan");
            }
            #region 24Q Folder

            if (!Directory.Exists(BasePath + "/24Q_Party"))
            {
                Directory.CreateDirectory(BasePath + "/24Q_Party");
                Directory.CreateDirectory(BasePath + "/24Q_Party/CompleteParty");
                Directory.CreateDirectory(BasePath + "/24Q_Party/FailedParty");
            }
            #endregion
            #region 24Q Deductee
            if (!Directory.Exists(BasePath + "/24Q_Deductee"))
            {
                Directory.CreateDirectory(BasePath + "/24Q_Deductee");
                Directory.CreateDirectory(BasePath + "/24Q_Deductee/CompleteParty");
                Directory.CreateDirectory(BasePath + "/24Q_Deductee/FailedParty");
            }
            #endregion
        }

        /// <summary>
        /// Moves a processed file and logs the result. File.Move throws when the source is missing
        /// or the destination already exists. The exception is logged and swallowed, so the file
        /// stays in its inbox and is processed again on the next pass.
        /// </summary>
        private void MoveExcelFile(string SourceFileName, string DestFileName)
        {
            try
            {
                System.IO.File.Move(SourceFileName, DestFileName);
                UtilityFunction.WriteErrorLog("FILE MOVED SUCCESSFULLY FROM : " + SourceFileName + " TO " + DestFileName);
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error occoured in MoveExcelFile() : " + ex.Message);
            }
        }
        #endregion

    }
}
