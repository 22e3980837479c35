/*
 * Gives the service its MySQL and spreadsheet data access. It builds MySQL connection strings from
 * Config/ConfigFile.xml under the application base folder, creates the tdsstaging database and its
 * staging tables and stored procedures when they are missing, reads Excel or CSV files through the
 * ACE OLEDB provider, and writes success flags or error messages back onto staging rows. Most
 * methods open their own MySqlConnection from GetAppConnectionString, close it in finally, log any
 * error through UtilityFunction, and return an empty DataSet, false or 0 instead of throwing.
 * SetExcelParameters must run before GetDataSet_OLEDB and the ConstructSchema overloads, because
 * they read the static Excel fields it fills. The applicationString field is written both by the
 * connection-string methods and by getProcedureString, and the transactional insert and update
 * methods set mysqlcon to null when they finish, so each instance serves one of them.
 */
using DALC;
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using BrasatiaException;


namespace TDS_WindowsService
{
    /// <summary>
    /// Holds per-instance connection settings, a clsMySQLDatabaseUtil for transactional writes, and
    /// static spreadsheet settings that every instance shares. Methods that use a plain
    /// MySqlConnection build a fresh one on each call, so they do not depend on mysqlcon.
    /// </summary>
    public class BaseDALC
    {
        #region "Global Declaration"
        /// <summary>
        /// Status object for the transactional methods. InsertNew and UpdateNew store the caller's
        /// object here and write Message, InsertedId and DatabaseError on it, so the caller sees
        /// the outcome through the same reference. The multi-row insert method writes to it only
        /// when it is not null.
        /// </summary>
        protected BrasatiaException.BrasatiaException webex;
        /// <summary>
        /// Created in the constructor for the tdsstaging name and used only by the transactional
        /// insert and update methods. Each of them closes it and sets it to null in finally. After
        /// one of those calls the field stays null, so a further transactional call on the same
        /// instance has no connection object to use.
        /// </summary>
        protected clsMySQLDatabaseUtil mysqlcon;
        /// <summary>
        /// Command that is filled by the builder methods through ref and then run through mysqlcon.
        /// It is reset to null together with mysqlcon.
        /// </summary>
        protected MySql.Data.MySqlClient.MySqlCommand mysqlcmd;
        /// <summary>
        /// OLEDB connection string for the current spreadsheet, shared by all instances.
        /// SetExcelParameters fills it, and GetDataSet_OLEDB and the ConstructSchema overloads read
        /// it, so SetExcelParameters must be called first for the file being read.
        /// </summary>
        public static string _ExcelApplicationString;
        /// <summary>
        /// Table name used in spreadsheet queries and in the Schema.ini section header. For a
        /// workbook it is the first sheet found. For a CSV file it is the file name followed by
        /// "#csv".
        /// </summary>
        public static string _ExcelSheetName;
        public static string _ExcelErrorLogPath;
        /// <summary>
        /// Holds the last string built by GetAppConnectionString or GetAppConnectionStringDefault,
        /// or the procedure text from getProcedureString, which first resets it to an empty string.
        /// Because both kinds of value share this field, a connection-string call that cannot read
        /// the config returns whatever the last of these calls left here.
        /// </summary>
        private string applicationString = string.Empty;
        /// <summary>
        /// Reset to false at the start of each command-based GetDataSet_OLEDB call. It is set to
        /// true only when the fill fails with the exact file-in-use message, so callers must read
        /// it right after that call to decide on a retry. Being static, it is shared by every
        /// instance and thread.
        /// </summary>
        public static bool IsFilebeingUsed = false;//Added to handle exception gracefully.
        /// <summary>
        /// Connection parts read from the MYSQLString section. They keep the last values read, and
        /// after GetAppConnectionStringDefault runs, Database holds "mysql".
        /// </summary>
        private string Server = "";
        private string Database = "";
        private string UserID = "";
        private string Password = "";
        /// <summary>
        /// Chooses the storage engine written into every CREATE TABLE statement here: MyISAM while
        /// true, InnoDB when false. It is static, so a change applies to all instances and to every
        /// later create call.
        /// </summary>
        public static bool Glb_IsMyISAM = true;
        private string Port = "";
        #endregion

        #region "Constructor"
        /// <summary>
        /// Prepares the clsMySQLDatabaseUtil used by the transactional methods. The static setup
        /// call runs before the instance is created with the same tdsstaging name. The
        /// plain-connection methods build their own connections and do not use this object.
        /// </summary>
        public BaseDALC()
        {
            clsMySQLDatabaseUtil.CreateMySQLConnection("tdsstaging");
            mysqlcon = new clsMySQLDatabaseUtil("tdsstaging");
        }
        #endregion

        #region "Methods"

        /// <summary>
        /// Reads SystemIp, DatabaseName, UserName, Password and Port from the
        /// ServerConfig/MYSQLString element of Config/ConfigFile.xml. It builds a MySQL connection
        /// string with pooling between 5 and 30 connections, and the password is passed through
        /// UtilityFunction.XMLDecode first. Example: SystemIp dbhost, DatabaseName tdsstaging and
        /// Port 3306 give "Server=dbhost;Database=tdsstaging;...;Port=3306;Convert Zero
        /// Datetime=True;". Almost every MySQL method here calls this once per call, so the file is
        /// read again each time.
        /// </summary>
        public string GetAppConnectionString()
        {
            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml"))
            {
                try
                {
                    XmlDocument doc = new XmlDocument();
                    doc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml");
                    XmlNode ServerRoot = doc.SelectSingleNode("ServerConfig/MYSQLString");

                    if (ServerRoot != null)
                    {
                        XmlNode Sectionmysql = doc.SelectSingleNode("ServerConfig/MYSQLString");
                        if (Sectionmysql != null)
                        {

                            // A missing child element such as Port makes the indexer return null
                            // and InnerText throw. Fields read before that point keep their new
                            // values, the rest keep old ones, and the string below is not rebuilt.
                            Server = Sectionmysql["SystemIp"].InnerText;
                            Database = Sectionmysql["DatabaseName"].InnerText;
                            UserID = Sectionmysql["UserName"].InnerText;
                            Password = UtilityFunction.XMLDecode(Sectionmysql["Password"].InnerText);
                            Port = Sectionmysql["Port"].InnerText;

                        }
                        // Convert Zero Datetime=True makes Connector/NET return DateTime.MinValue
                        // for zero dates instead of throwing when such a column is read as a
                        // DateTime.
                        applicationString = "Server=" + Server + ";Database=" + Database + ";User ID=" + UserID + ";Password=" + Password + ";Pooling=true;Max Pool Size=30;Min Pool Size=5;Port=" + Port + ";Convert Zero Datetime=True;";
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("GetAppConnectionString Exception = " + ex.Message);
                }
            }

            // Any read or parse error is logged and whatever applicationString held before is
            // returned. A missing config file returns that value as well.
            return applicationString;
        }

        /// <summary>
        /// Builds the same string as GetAppConnectionString but with Database fixed to mysql, so
        /// the connection does not need the staging database to exist. CreateStagingDatabase uses
        /// it for that reason. It overwrites the shared Database and applicationString fields,
        /// which the next GetAppConnectionString call rebuilds from the file.
        /// </summary>
        public string GetAppConnectionStringDefault()
        {
            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml"))
            {

                try
                {
                    XmlDocument doc = new XmlDocument();
                    doc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml");
                    XmlNode ServerRoot = doc.SelectSingleNode("ServerConfig/MYSQLString");
                    if (ServerRoot != null)
                    {
                        XmlNode Sectionmysql = doc.SelectSingleNode("ServerConfig/MYSQLString");

                        if (Sectionmysql != null)
                        {

                            Server = Sectionmysql["SystemIp"].InnerText;
                            Database = "mysql";
                            UserID = Sectionmysql["UserName"].InnerText;
                            Password = UtilityFunction.XMLDecode(Sectionmysql["Password"].InnerText);
                            Port = Sectionmysql["Port"].InnerText;

                        }
                        applicationString = "Server=" + Server + ";Database=" + Database + ";User ID=" + UserID + ";Password=" + Password + ";Pooling=true;Max Pool Size=30;Min Pool Size=5;Port=" + Port + ";Convert Zero Datetime=True;";

                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("GetAppConnectionStringDefault Exception = " + ex.Message);
                }
            }
            return applicationString;
        }


        /// <summary>
        /// Following method is added for MySQL Support
        /// </summary>
        /// <param name="strselect"></param>
        /// <returns></returns>
        public DataSet GetDataSet(string strselect)
        {
            // Opens a new connection for each query and fills a DataSet through the command
            // overload. An open failure is logged and the empty DataSet is returned. Fill errors
            // are dropped by the other overload. In both cases callers get a DataSet with no
            // tables, so they must check Tables.Count.
            DataSet rdataset = new DataSet();
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand(strselect, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                rdataset = GetDataSet(cmd, strselect);

            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("GetDataSet() Exception Occured Mysql :: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return rdataset;
        }

        /// <summary>
        /// Reads data from the Excel or CSV file through OLEDB
        /// </summary>
        /// <param name="strselect"></param>
        /// <returns></returns>
        public DataSet GetDataSet_OLEDB(string strselect)
        {
            // Reads from the spreadsheet named by the static _ExcelApplicationString, so
            // SetExcelParameters must have been called for the file first. Open errors are written
            // to both error logs along with the connection string, and an empty DataSet is
            // returned.
            DataSet rdataset = new DataSet();
            OleDbConnection conn = new OleDbConnection(_ExcelApplicationString);
            OleDbCommand cmd = new OleDbCommand(strselect, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                // The fill itself happens in the command overload, which also sets IsFilebeingUsed
                // and does its own logging.
                rdataset = GetDataSet_OLEDB(cmd);

            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("ConStr : " + conn.ConnectionString);
                UtilityFunction.WriteErrorLog("GetDataSet_OLEDB Exception : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("GetDataSet_OLEDB Exception : " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return rdataset;
        }


        /// <summary>
        /// Following method is added to handle Exception for retry execution 
        /// </summary>
        /// <param name="Command"></param>
        /// <returns></returns>
        public DataSet GetDataSet_OLEDB(OleDbCommand Command)
        {
            // Fills a DataSet from an OLEDB command whose connection is already open, and never
            // lets a fill error escape. It singles out the provider's exact message for a file
            // held open by another process: that case sets IsFilebeingUsed and logs that a retry
            // follows. Every other error is logged together with the command text. In either case
            // the returned DataSet may be empty.
            DataSet ds = new DataSet();
            IsFilebeingUsed = false;
            try
            {

                OleDbDataAdapter adp = null;

                // 36000 seconds is 10 hours, far above the 30-second default of an OleDbCommand.
                Command.CommandTimeout = 36000;
                adp = new OleDbDataAdapter(Command);
                adp.Fill(ds);
            }
            catch (Exception ex)
            {
                // The comparison is exact string equality, including the empty file name between
                // the quotes. Only a word-for-word match sets the flag; any localized or
                // differently worded message goes to the general log branch.
                if (ex.Message.Equals("The Microsoft Office Access database engine cannot open or write to the file ''. It is already opened exclusively by another user, or you need permission to view and write its data."))
                {
                    IsFilebeingUsed = true;
                    UtilityFunction.WriteErrorLog("BaseDALC: Retry will be Executed.");
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Error Occoured in GetDataSet_OLEDB() for Excel : " + ex.Message);
                    UtilityFunction.WriteErrorLog("Error Occoured in GetDataSet_OLEDB() for Excel CommandText : " + Command.CommandText);
                    UtilityFunction.WriteErrorLog_Excel("Error Occoured in GetDataSet_OLEDB() for Excel : " + ex.Message);
                }
            }
            return ds;
        }


        /// <summary>
        /// Following method is added for MySQL Support
        /// </summary>
        /// <param name="Command"></param>
        /// <param name="strselect"></param>
        /// <returns></returns>
        public DataSet GetDataSet(MySqlCommand Command, string strselect)
        {
            // Fills a DataSet from a MySqlCommand whose connection the caller has already opened.
            // Any fill error is caught and dropped without logging, and the DataSet, possibly with
            // no tables, is returned. Update28StagingTable relies on that empty result to decide
            // whether a column is missing.
            DataSet ds = new DataSet();
            try
            {

                MySqlDataAdapter adp = null;

                adp = new MySqlDataAdapter(Command);
                adp.Fill(ds);
            }
            catch (Exception ex)
            {

            }
            return ds;
        }


        /// <summary>
        /// To support reading from excel sheets  
        /// This method sets the ExcelApplicationString and ExcelSheetName
        /// This is added because upload and reading is different as per Excel status
        /// </summary>
        public static void SetExcelParameters(string filePath)
        {
            // Chooses how the spreadsheet is opened from its extension. The comparison is
            // case-sensitive, so only a lower-case ".csv" takes the text branch. Every other
            // extension, including ".CSV", is opened as a workbook.
            if (Path.GetExtension(filePath) == ".csv")
            {
                // For CSV files the Text driver treats the folder as the database and each file as
                // a table, named after the file with '#' in place of the dot. Example:
                // C:\in\party.csv gives _ExcelSheetName "party#csv" and Data Source C:\in. HDR=Yes
                // reads the first line as headers, and FMT=Delimited reads delimited fields.
                _ExcelSheetName = Path.GetFileNameWithoutExtension(filePath) + "#csv";
                _ExcelApplicationString = string.Format("Provider = Microsoft.ACE.OLEDB.12.0; Data Source={0}; Extended Properties = \"Text;HDR=Yes;FMT=Delimited\"", Path.GetDirectoryName(filePath));
            }
            else
            {
                // For a workbook the Data Source is the file itself. HDR=Yes reads the first row
                // as column names, and IMEX=1 makes mixed-type columns read as text. The sheet
                // name can only be found by opening the file, so this branch opens an OLEDB
                // connection straight away.
                _ExcelApplicationString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + filePath + ";Extended Properties=\"Excel 12.0;HDR=Yes;IMEX=1\";";
                _ExcelSheetName = GetExcelSheetName(_ExcelApplicationString);

            }
        }


        /// <summary>
        /// To support reading from excel sheets  
        /// This is added because upload and reading is different as per Excel status
        /// </summary>
        public static string GetExcelSheetName(string connString)
        {
            // Opens the workbook, lists its tables through the OLEDB schema, and returns the
            // TABLE_NAME of the first row, in the provider's order, whose name does not match
            // '%#_filter%'. If no row remains, the [0] index throws. That error, or any open
            // failure, is logged and an empty string is returned, which then becomes
            // _ExcelSheetName.
            string excelSheetName = "";
            using (OleDbConnection conn = new OleDbConnection(connString))
            {
                try
                {
                    conn.Open();
                    var schemaTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                    excelSheetName = schemaTable.Select("TABLE_NAME not like '%#_filter%'")[0]["TABLE_NAME"].ToString();
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("Error Occoured in GetExcelSheetName() :" + ex.Message);
                }
                finally
                {
                    conn.Close();
                }
            }
            return excelSheetName;
        }

        /// <summary>
        /// Runs one INSERT, built from statementHead and the value groups in sb, inside a
        /// transaction on mysqlcon, and returns true only after the commit. Unlike InsertNew it
        /// neither sets nor requires webex: it records the error there only when webex is not null,
        /// so the return value is otherwise the only result.
        /// </summary>
        public bool InsertNew_Dhiru(StringBuilder sb, string statementHead)
        {

            bool _retValue = false;
            try
            {

                if (mysqlcon.Open())
                {

                    // If Open or BeginTransaction returns false, nothing runs and false is
                    // returned.
                    if (mysqlcon.BeginTransaction())
                    {

                        mysqlcmd = new MySqlCommand();                      
                        mysqlcmd.CommandType = CommandType.Text;
                        // The last character of sb is dropped, so callers are expected to end
                        // every value group with one trailing separator. statementHead is placed
                        // before the groups. Example: "INSERT ... VALUES " plus
                        // "(1),(2)," becomes "INSERT ... VALUES (1),(2)". An empty builder gives
                        // Substring(0, -1), which throws and goes to the catch.
                        mysqlcmd.CommandText = statementHead + sb.ToString().Substring(0, sb.ToString().Length - 1);
                        // ExecuteScalar runs the statement, but its result is not read. Success
                        // therefore means only that no exception was raised before Commit.
                        mysqlcon.ExecuteScalar(mysqlcmd);
                        mysqlcon.Commit();
                        _retValue = true;
                    }
                }

            }
            catch (Exception ex)
            {
                _retValue = false;
                if (webex != null)
                {
                    webex.DatabaseError = ex.Message;
                    webex.Message = "Failed";
                }
                // This rolls back only on an exception, and false is returned.
                mysqlcon.RollBack();
            }
            finally
            {

                // Closed and cleared on every path, so this instance cannot run another
                // transactional call afterwards.
                mysqlcon.Close();
                mysqlcon = null;
                mysqlcmd = null;

            }
            return _retValue;
        }
        /// <summary>
        /// Inserts the Parents entity of each item, in list order, inside one transaction on
        /// mysqlcon. MySqlDatabaseSetup.GetInsertQueryNewAutoIncrement fills the command, and the
        /// scalar result is treated as the new ID. An ID of 0 or less, or any exception, sets
        /// webex.Message to "Failed", stops the loop, rolls everything back and leaves InsertedId
        /// at 0. The transaction commits only when Message ends as "Success", and InsertedId then
        /// holds the ID from the last inserted item.
        /// </summary>
        public bool InsertNew(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception)
        {
            bool _retValue = true;
            try
            {
                // A null webexception makes every write to webex throw, including the one in
                // finally, so that exception reaches the caller.
                webex = webexception;
                if (mysqlcon.Open())
                {
                    if (mysqlcon.BeginTransaction())
                    {
                        // Message is not reset here. When every item has null Parents, or the
                        // builder returns false for all of them, no statement runs and the outcome
                        // in finally depends on the Message the caller passed in.
                        webex.InsertedId = 0;
                        long _New_InsertedId;
                        foreach (var aa in objEntity)
                        {
                            var objEntityP = aa.Parents;
                            if (objEntityP != null)
                            {
                                mysqlcmd = new MySqlCommand();
                                if (MySqlDatabaseSetup.GetInsertQueryNewAutoIncrement(objEntityP, ref mysqlcmd))
                                {
                                    // The scalar result goes through EntityBase.DBNullConvert with
                                    // "I" and then TryParse. Text that does not parse leaves
                                    // _New_InsertedId at 0, which counts as a failure. Example: a
                                    // result of 57 sets Message to "Success" and InsertedId to 57,
                                    // while a result of 0 sets "Failed" and ends the loop.
                                    Int64.TryParse(EntityBase.DBNullConvert(mysqlcon.ExecuteScalar(mysqlcmd), "I").ToString(), out _New_InsertedId);
                                    if (_New_InsertedId > 0)
                                    {
                                        webex.Message = "Success";
                                        webex.InsertedId = _New_InsertedId;
                                    }
                                    else
                                    {
                                        webex.Message = "Failed";
                                    }
                                }
                            }
                            // Checked after every item, so the first failing item stops the loop
                            // and no later item is sent.
                            if (webex.Message == "Failed")
                            {
                                break;
                            }
                        }
                    }
                    else
                    {
                        webex.Message = "Failed";
                    }
                }
                else
                {
                    webex.Message = "Failed";
                }
            }
            catch (Exception ex)
            {
                webex.DatabaseError = ex.Message;
                webex.Message = "Failed";
            }
            finally
            {
                // The commit decision rests on Message alone, so a failed Open or BeginTransaction
                // also reaches RollBack and returns false.
                if (webex.Message == "Success")
                {
                    mysqlcon.Commit();
                }
                else
                {
                    webex.InsertedId = 0;
                    mysqlcon.RollBack();
                    _retValue = false;
                }
                mysqlcon.Close();
                mysqlcon = null;
                mysqlcmd = null;
            }
            return _retValue;
        }

        /// <summary>
        /// Follows the same flow as InsertNew but fills the command with
        /// MySqlDatabaseSetup.GetUpdateQuretyNew. Each item's scalar result must be a positive
        /// number for the item to count as done, and that number is what ends up in
        /// webex.InsertedId. A result of 0 or a non-number rolls back the whole list.
        /// </summary>
        public bool UpdateNew(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception)
        {

            bool _retValue = true;
            try
            {
                webex = webexception;
                if (mysqlcon.Open())
                {
                    if (mysqlcon.BeginTransaction())
                    {
                        webex.InsertedId = 0;
                        long _New_InsertedId;
                        foreach (var aa in objEntity)
                        {
                            var objEntityP = aa.Parents;
                            if (objEntityP != null)
                            {
                                mysqlcmd = new MySqlCommand();
                                if (MySqlDatabaseSetup.GetUpdateQuretyNew(objEntityP, ref mysqlcmd))
                                {
                                    Int64.TryParse(EntityBase.DBNullConvert(mysqlcon.ExecuteScalar(mysqlcmd), "I").ToString(), out _New_InsertedId);
                                    if (_New_InsertedId > 0)
                                    {
                                        webex.Message = "Success";
                                        webex.InsertedId = _New_InsertedId;
                                    }
                                    else
                                    {
                                        webex.Message = "Failed";
                                    }
                                }
                            }
                            if (webex.Message == "Failed")
                            {
                                break;
                            }
                        }
                    }
                    else
                    {
                        webex.Message = "Failed";
                    }
                }
                else
                {
                    webex.Message = "Failed";
                }
            }
            catch (Exception ex)
            {
                webex.DatabaseError = ex.Message;
                webex.Message = "Failed";
            }
            finally
            {
                if (webex.Message == "Success")
                {
                    mysqlcon.Commit();
                }
                else
                {
                    webex.InsertedId = 0;
                    mysqlcon.RollBack();
                    _retValue = false;
                }
                mysqlcon.Close();
                mysqlcon = null;
                mysqlcmd = null;
            }
            return _retValue;

        }

        /// <summary>
        /// To support reading from excel sheets  
        /// Constructs Schema as per the columns in Excel
        /// </summary>
        public void ConstructSchema(DataSet ds)
        {
            // Writes a Schema.ini for the Text driver describing the columns of ds.Tables[0], so
            // the CSV is read with fixed types: the six amount and rate names in col become Double
            // and every other column becomes Text. ds must already hold at least one table read
            // from the same file, since only its column names and order are used. Example: columns
            // DeducteeCode and PaymentAmount give the lines col1=DeducteeCode Text and
            // col2=PaymentAmount Double.
            StringBuilder sb = new StringBuilder();
            // The section header must match the CSV file name, so the '#' in the table name turns
            // back into a dot: "party#csv" becomes [party.csv].
            sb.AppendLine("[" + _ExcelSheetName.Replace('#', '.') + "]");
            sb.AppendLine("ColNameHeader=True");
            List<string> col = new List<string> { "PaymentAmount", "Rate", "TDS", "Surcharge", "Cess", "TotalDeductedAmt" };
            for (int i = 0; i < ds.Tables[0].Columns.Count; i++)
            {
                // The match ignores case, so a header written as paymentamount is still typed
                // Double.
                if (col.Contains(ds.Tables[0].Columns[i].ColumnName, StringComparer.InvariantCultureIgnoreCase))    //Ignoring Case for OS write double value with ""
                    sb.AppendLine("col" + (i + 1) + "=" + ds.Tables[0].Columns[i].ColumnName + " Double");
                else
                    sb.AppendLine("col" + (i + 1) + "=" + ds.Tables[0].Columns[i].ColumnName + " Text");
            }
            // Takes the Data Source value from the second ';'-separated part of the connection
            // string. Example: "Provider = ...; Data Source=C:\in; Extended ..." gives "C:\in", so
            // Schema.ini lands next to the CSV, where the Text driver looks for it. With the
            // workbook form, the same steps give the file's own path rather than a folder.
            string xlsPath = _ExcelApplicationString.Split(';')[1].Split('=')[1];
            // Passing false opens the file for overwrite, so each call replaces any earlier
            // Schema.ini in that folder, including sections for other files.
            TextWriter tw = new StreamWriter(xlsPath + "\\Schema.ini", false);
            tw.WriteLine(sb.ToString());
            tw.Close();
        }


        /// <summary>
        /// To support reading from excel sheets  
        /// Constructs Schema as per the columns in Excel
        /// </summary>
        public void ConstructSchema28(DataSet ds)
        {
            // Same as ConstructSchema(DataSet), but with the amount names used by
            // tds_28partymaster: CollectAmount and TotalCollectedAmt take the place of
            // PaymentAmount and TotalDeductedAmt. It writes the same Schema.ini, so whichever
            // overload runs last decides the types.
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("[" + _ExcelSheetName.Replace('#', '.') + "]");
            sb.AppendLine("ColNameHeader=True");
            List<string> col = new List<string> { "CollectAmount", "Rate", "TDS", "Surcharge", "Cess", "TotalCollectedAmt" };
            for (int i = 0; i < ds.Tables[0].Columns.Count; i++)
            {
                if (col.Contains(ds.Tables[0].Columns[i].ColumnName, StringComparer.InvariantCultureIgnoreCase))    //Ignoring Case for OS write double value with ""
                    sb.AppendLine("col" + (i + 1) + "=" + ds.Tables[0].Columns[i].ColumnName + " Double");
                else
                    sb.AppendLine("col" + (i + 1) + "=" + ds.Tables[0].Columns[i].ColumnName + " Text");
            }
            string xlsPath = _ExcelApplicationString.Split(';')[1].Split('=')[1];
            TextWriter tw = new StreamWriter(xlsPath + "\\Schema.ini", false);
            tw.WriteLine(sb.ToString());
            tw.Close();
        }

        /// <summary>
        /// To support reading from excel sheets  
        /// Constructs Schema as per the columns in Excel   and strings in query
        /// </summary>
        /// <param name="ds"></param>
        public void ConstructSchema(DataSet ds, string queryString)
        {
            // Like ConstructSchema(DataSet), but a column's type is decided by the name found in
            // brackets in queryString. Each column name is written in double quotes, which
            // Schema.ini accepts for names containing spaces.
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("[" + _ExcelSheetName.Replace('#', '.') + "]");                       
            sb.AppendLine("ColNameHeader=True");
            List<string> col = new List<string> { "PaymentAmount", "Rate", "TDS", "Surcharge", "Cess", "TotalDeductedAmt" };
            // Splitting on every comma cuts the query into fields, so a comma inside one
            // expression splits that expression into two fields.
            List<string> queryFields = queryString.Split(',').ToList();
            for (int i = 0; i < ds.Tables[0].Columns.Count; i++)
            {
                string column = ds.Tables[0].Columns[i].ColumnName;
                // Picks the first field whose trimmed text starts with the column name, using the
                // case and culture rules of StartsWith. A short name such as PAN can therefore
                // match an earlier field that begins with PANNo.
                var f = queryFields.Where(s => s.Trim().StartsWith(column)).FirstOrDefault();   //Find the corresponding column in query string
                if (f != null)
                {
                    // Takes the text between the first '[' and the next ']'. Example: column F1
                    // with field "F1 as [PaymentAmount]" splits into "F1 as ", "PaymentAmount" and
                    // "", so F1 is written as Double. A matching field with no '[' yields a single
                    // part, and [1] then throws out of this method, since nothing here catches it.
                    column = f.Split('[', ']')[1];
                }
                if (col.Contains(column, StringComparer.InvariantCultureIgnoreCase))    //Ignoring Case for OS write double value with ""
                    sb.AppendLine("col" + (i + 1) + "=\"" + ds.Tables[0].Columns[i].ColumnName + "\" Double");
                else
                    sb.AppendLine("col" + (i + 1) + "=\"" + ds.Tables[0].Columns[i].ColumnName + "\" Text");
            }
            string xlsPath = _ExcelApplicationString.Split(';')[1].Split('=')[1];
            TextWriter tw = new StreamWriter(xlsPath + "\\Schema.ini", false);
            tw.WriteLine(sb.ToString());
            tw.Close();
        }

        /// <summary>
        /// Constructs decimal Schema as per the columns in Excel and strings in query
        /// </summary>
        /// <param name="ds"></param>
        public void ConstructSchema(DataSet ds, string queryString, List<string> decimalFieldsForSchema)
        {
            // Uses the same bracket lookup as the two-argument overload. The Double set is a fixed
            // list of value, rate, quantity and total names plus the caller's
            // decimalFieldsForSchema appended to it. That list must not be null, and its names are
            // matched without regard to case, like the fixed ones.
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("[" + _ExcelSheetName.Replace('#', '.') + "]");
            sb.AppendLine("ColNameHeader=True");
            List<string> col = new List<string> { "Value", "TaxableValue", "IGSTRate", "IGSTValue", "CGSTRate", "CGSTValue", "SGSTRate", "SGSTValue", "CESSRate", "CESSValue", "ItemQuantity" , "TotalCessValue", "TotalCGSTValue", "TotalIGSTValue", "TotalSGSTValue", "DifferVal", "AdvanceAmt", "Adjustamount", "TotalQuantity", "TotalValue", "TotaltaxableValue" };
            col.AddRange(decimalFieldsForSchema);
            List<string> queryFields = queryString.Split(',').ToList();
            for (int i = 0; i < ds.Tables[0].Columns.Count; i++)
            {
                string column = ds.Tables[0].Columns[i].ColumnName;
                var f = queryFields.Where(s => s.Trim().StartsWith(column)).FirstOrDefault();   //Find the corresponding column in query string
                if (f != null)
                {
                    column = f.Split('[', ']')[1];
                }
                if (col.Contains(column, StringComparer.InvariantCultureIgnoreCase))    //Ignoring Case for OS write double value with "" 
                    sb.AppendLine("col" + (i + 1) + "=\"" + ds.Tables[0].Columns[i].ColumnName + "\" Double");
                else
                    sb.AppendLine("col" + (i + 1) + "=\"" + ds.Tables[0].Columns[i].ColumnName + "\" Text");
            }
            string xlsPath = _ExcelApplicationString.Split(';')[1].Split('=')[1];
            TextWriter tw = new StreamWriter(xlsPath + "\\Schema.ini", false);
            tw.WriteLine(sb.ToString());
            tw.Close();
        }

        /// <summary>
        /// Keeps only numeric ids of a comma separated list
        /// </summary>
        /// <param name="allIds"></param>
        /// <returns></returns>
        private static string GetIdList(string allIds)
        {
            // Turns a comma-separated list into a list of whole numbers for an IN clause. Each
            // part is trimmed of spaces and then of single quotes, and is kept only if it parses
            // as a long. The parsed value is written back, so leading zeros disappear. Example:
            // "'12', 007,abc,-3" gives "12,7,-3". A null or empty input, or one with no numeric
            // part, gives an empty string.
            List<string> ids = new List<string>();
            if (!string.IsNullOrEmpty(allIds))
            {
                foreach (string part in allIds.Split(','))
                {
                    long id;
                    if (long.TryParse(part.Trim().Trim('\''), out id))
                    {
                        ids.Add(id.ToString());
                    }
                }
            }
            return string.Join(",", ids);
        }
        
        /// <summary>
        /// Sets IsSuccess and IsCompleted to 1, clears ErrorMsg and stamps ModifyDate on every
        /// tds_partymaster row whose ID is in allIds. It returns the row count that ExecuteNonQuery
        /// reports, or 0 after a logged error.
        /// </summary>
        public int UpdatePartySet(string allIds)
        {
            int result = 0;
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            // The ID list is built from GetIdList, so only numeric IDs reach the SQL text. With no
            // valid ID the statement reads "IN ()", which the server rejects. The error is
            // logged and 0 is returned, with no row changed.
            MySqlCommand cmd = new MySqlCommand("Update tds_partymaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE ID IN (" + GetIdList(allIds) + ") ", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                result = cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UpdatePartySet Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }
        /// <summary>
        /// Purpose : change 24Deductee status to success
        /// </summary>
        /// <param name="allIds"></param>
        /// <returns></returns>
        public int Update24DeducteeSet(string allIds)
        {
            // Same flow as UpdatePartySet, applied to tds_24deductee. Each Set method opens its
            // own connection, so there is no transaction across them: one table can be marked
            // while a call for another fails.
            int result = 0;
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand("Update tds_24deductee set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE ID IN (" + GetIdList(allIds) + ") ", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                result = cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Update24DeducteeSet Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// Purpose : change 24party status to success
        /// </summary>
        /// <param name="allIds"></param>
        /// <returns></returns>
        public int Update24PartySet(string allIds)
        {
            // Marks tds_24partymaster rows complete, using the same GetIdList filtering.
            int result = 0;
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand("Update tds_24partymaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE ID IN (" + GetIdList(allIds) + ") ", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                result = cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Update24PartySet Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// Purpose : change 27party status to success
        /// </summary>
        /// <param name="allIds"></param>
        /// <returns></returns>
        public int Update27PartySet(string allIds)
        {
            // Marks tds_27partymaster rows. ModifyDate takes the server's NOW(), so the stamp
            // follows the database clock rather than the service machine's.
            int result = 0;
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand("Update tds_27partymaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE ID IN (" + GetIdList(allIds) + ")", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                result = cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Update27PartySet Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// Purpose : change 28party status to success
        /// </summary>
        /// <param name="allIds"></param>
        /// <returns></returns>
        public int Update28PartySet(string allIds)
        {
            // tds_28partymaster version of the same update. A row that is already marked is
            // updated again and its ErrorMsg cleared once more.
            int result = 0;
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand("Update tds_28partymaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE ID IN (" + GetIdList(allIds) + ")", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                result = cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Update28PartySet Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }
        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <param name="allIds"></param>
        /// <returns></returns>
        public int UpdateChallanSet(string allIds)
        {
            // Unlike the other Set methods, the ID list is passed as one bound string parameter,
            // and MySQL's FIND_IN_SET checks each row's ID against it. Items must match exactly as
            // text. For example, "5,9" marks IDs 5 and 9, while "5, 9" marks only 5 because the
            // second item is " 9". Quoted items such as '5' match nothing, and an empty string
            // matches no row and returns 0.
            int result = 0;
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand("Update tds_challanmaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE FIND_IN_SET(ID, ?args_ID) > 0", conn);
            cmd.Parameters.AddWithValue("?args_ID", allIds);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                result = cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UpdateChallanSet Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool CreateStagingTable()
        {
            // Makes sure tds_partymaster exists with all 29 columns of the CREATE statement below.
            // If the table is missing, or the existence query returns no row, the table is
            // created. If it exists with exactly 29 columns, nothing is done. If it exists with
            // any other count, BSRCode, ChallanNo and ChallanDate are added. Returns true when no
            // work was needed or the statement ran, and false after a logged error.
            bool result = false;

            DataSet ds = new DataSet();
            // The check looks in schema tdsstaging, while the CREATE and ALTER below are
            // unqualified and run in the DatabaseName from the config file. Both therefore refer
            // to the same table only when that name is tdsstaging.
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.tables WHERE table_schema = 'tdsstaging' AND table_name = 'tds_partymaster'); ");

            // The 29 columns are 26 plus the three that the ALTER below adds, so a table holding
            // only the first 26 ends up with the same columns after the ALTER.
            string query = "CREATE TABLE  tds_partymaster(ID bigint(20) NOT NULL auto_increment, DeducteeCode varchar(250) default '', DeducteeName varchar(500) default '', VendorID varchar(250) default '', Section varchar(250) default '', PAN varchar(250) default '', DocumentNo varchar(250) default '', Reason varchar(250) default '', CertificateNo varchar(250) default '', Tan varchar(250) default '', Fyear int(11) default '0', PaymentAmount decimal(18, 2) default '0.00', PaymentDate int(11) default '0', Rate decimal(18, 3) default '0.000', TDS decimal(18, 2) default '0.00', Surcharge decimal(18, 2) default '0.00', Cess decimal(18, 2) default '0.00', TotalDeductedAmt decimal(18, 2) default '0.00', Sec194C varchar(250) default '', Sec194I varchar(250) default '', Sec194J varchar(250) default '', IsModified varchar(250) default '', IsSuccess int(10) default '0', IsCompleted int(10) default '0', ErrorMsg LONGTEXT, ModifyDate datetime default NULL, BSRCode varchar(255) NOT NULL default '', ChallanNo varchar(255) NOT NULL default '', ChallanDate double NOT NULL default '0', PRIMARY KEY(`ID`)) ENGINE = " + (Glb_IsMyISAM ? "MyISAM" : "INNODB") + " AUTO_INCREMENT = 1 DEFAULT CHARSET = latin1; ";
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                // SELECT EXISTS returns 1 or 0, so a value above 0 means the table is present. A
                // failed query leaves no table in ds, and the code falls through to CREATE.
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    // This query is used only for its column count. An empty table still yields a
                    // DataTable with its columns, but the fill reads every row as well.
                    ds = GetDataSet("SELECT * FROM tds_partymaster; ");
                    if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Columns.Count == 29)
                    {
                        result = true;
                        return result;
                    }
                    else
                    {
                        // Adding a column that already exists makes the whole ALTER fail, which is
                        // logged and returns false. This branch therefore completes only on a
                        // table that lacks all three columns.
                        query =
                       "ALTER TABLE `tds_partymaster` ADD COLUMN BSRCode varchar(255) NOT NULL default '',ADD COLUMN ChallanNo varchar(255) NOT NULL default '',ADD COLUMN ChallanDate double NOT NULL default '0'";
                    }
                }
            }
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand(query, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateStagingTable Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }
        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool Create24DeducteeStagingTable()
        {
            // Creates tdsstaging.tds_24deductee when the existence check finds no such table.
            // Unlike the party tables, it never compares columns, so an existing table is accepted
            // as it is. The CREATE names the schema explicitly, so it does not depend on the
            // config's DatabaseName.
            bool result = false;

            DataSet ds = new DataSet();
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.tables WHERE table_schema = 'tdsstaging' AND table_name = 'tds_24deductee'); ");

            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    result = true;
                    return result;
                }
            }

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            // ErrorMsg is varchar(250) here, so longer error texts written by
            // Update24DeducteeResult are cut or rejected, depending on the server's SQL mode.
            MySqlCommand cmd = new MySqlCommand("CREATE TABLE  `tdsstaging`.`tds_24deductee` (`ID` bigint(20) NOT NULL AUTO_INCREMENT,  `EmployeeName` varchar(500) DEFAULT '',  `PAN` varchar(250) DEFAULT '', `Tan` varchar(250) DEFAULT '',  `Fyear` int(11) DEFAULT '0',    `DateofPayment` int(11) DEFAULT '0', `DateofDeduction` int(11) DEFAULT '0',  `GrossAmount` decimal(18, 2) DEFAULT '0.00',`TDS` decimal(18, 2) DEFAULT '0.00',`Surcharge` decimal(18, 2) DEFAULT '0.00',`ECess` decimal(18, 2) DEFAULT '0.00',`TotalTaxDeducted` decimal(18, 2) DEFAULT '0.00',`TotalTaxDeposited` decimal(18, 2) DEFAULT '0.00',`ChallanNo` varchar(250) DEFAULT '',`DateofDeposit` int(11) DEFAULT '0', `DocumentNo` varchar(250) DEFAULT '',  `IsModified` varchar(250) DEFAULT '',  `IsSuccess` int(10) DEFAULT '0',  `IsCompleted` int(10) DEFAULT '0',  `ErrorMsg` varchar(250) DEFAULT '',  `ModifyDate` datetime DEFAULT NULL,  PRIMARY KEY(`ID`)) ENGINE = " + (Glb_IsMyISAM ? "MyISAM" : "INNODB") + " AUTO_INCREMENT = 1 DEFAULT CHARSET = latin1; ", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create24deducteeStagingTable Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }
        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool Create24StagingTable()
        {
            // Uses the same create-if-missing flow for tdsstaging.tds_24partymaster. The table's
            // columns are fixed by this single statement, and an existing table returns true
            // without any column check. A column added to this statement therefore reaches only
            // databases where the table does not exist yet.
            bool result = false;

            DataSet ds = new DataSet();
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.tables WHERE table_schema = 'tdsstaging' AND table_name = 'tds_24partymaster'); ");

            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    result = true;
                    return result;
                }
            }

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand("CREATE TABLE  `tdsstaging`.`tds_24partymaster` (`ID` bigint(20) NOT NULL AUTO_INCREMENT,  `EmployeeName` varchar(500) DEFAULT '',  `PAN` varchar(250) DEFAULT '',  `EmpStatus` varchar(250) DEFAULT '',  `Tan` varchar(250) DEFAULT '',  `Fyear` int(11) DEFAULT '0',  `DOJ` int(11) DEFAULT '0',  `DOL` int(11) DEFAULT '0',  `SalaryFromCurrentEmployer` decimal(18, 2) DEFAULT '0.00',  `SalaryFromPrevEmployer` decimal(18, 2) DEFAULT '0.00',   `ValueOfPerquisites` decimal(18, 2) DEFAULT '0.00',   `ProfitInlieuOfsalary` decimal(18, 2) DEFAULT '0.00',   `HRA` decimal(18, 2) DEFAULT '0.00',   `LTA` decimal(18, 2) DEFAULT '0.00',   `Gratuity` decimal(18, 2) DEFAULT '0.00',   `Pension` decimal(18, 2) DEFAULT '0.00',   `LeaveEncashment` decimal(18, 2) DEFAULT '0.00',  `AmountOfAnyOtherExemption10` decimal(18, 2) DEFAULT '0.00',  `StandardDeduction` decimal(18, 2) DEFAULT '0.00',  `EntertainmentAllowance` decimal(18, 2) DEFAULT '0.00',  `ProfessionalTax` decimal(18, 2) DEFAULT '0.00',  `IncomeFromHP` decimal(18, 2) DEFAULT '0.00',  `IncomeFromBP` decimal(18, 2) DEFAULT '0.00',  `IncomeFromCG` decimal(18, 2) DEFAULT '0.00',  `IncomeFromOS` decimal(18, 2) DEFAULT '0.00',  `Gross80C` decimal(18, 2) DEFAULT '0.00',  `Ded80C` decimal(18, 2) DEFAULT '0.00',  `Gross80CCC` decimal(18, 2) DEFAULT '0.00',  `Ded80CCC` decimal(18, 2) DEFAULT '0.00',  `Gross80CCD` decimal(18, 2) DEFAULT '0.00',  `Ded80CCD` decimal(18, 2) DEFAULT '0.00',  `Gross80CCD1B` decimal(18, 2) DEFAULT '0.00',  `Ded80CCD1B` decimal(18, 2) DEFAULT '0.00',  `Gross80CCD2` decimal(18, 2) DEFAULT '0.00',  `Ded80CCD2` decimal(18, 2) DEFAULT '0.00',  `Gross80D` decimal(18, 2) DEFAULT '0.00',  `Ded80D` decimal(18, 2) DEFAULT '0.00',  `Gross80E` decimal(18, 2) DEFAULT '0.00',  `Ded80E` decimal(18, 2) DEFAULT '0.00',  `Gross80G` decimal(18, 2) DEFAULT '0.00',  `Qual80G` decimal(18, 2) DEFAULT '0.00',  `Ded80G` decimal(18, 2) DEFAULT '0.00',  `Gross80TTA` decimal(18, 2) DEFAULT '0.00',  `Qual80TTA` decimal(18, 2) DEFAULT '0.00',  `Ded80TTA` decimal(18, 2) DEFAULT '0.00',  `GrossOtherCh6a` decimal(18, 2) DEFAULT '0.00',  `QualOtherCh6a` decimal(18, 2) DEFAULT '0.00',  `DedOtherCh6a` decimal(18, 2) DEFAULT '0.00',  `TaxableIncome` decimal(18, 2) DEFAULT '0.00',  `IncomeTaxRegime` varchar(10) DEFAULT 'N',  `IncomeTax` decimal(18, 2) DEFAULT '0.00',   `Rebate87A` decimal(18, 2) DEFAULT '0.00',   `Surcharge` decimal(18, 2) DEFAULT '0.00',   `Cess` decimal(18, 2) DEFAULT '0.00',   `Relife89` decimal(18, 2) DEFAULT '0.00',   `NetIncomeTax` decimal(18, 2) DEFAULT '0.00',   `TDSFromPrevEmployer` decimal(18, 2) DEFAULT '0.00',   `Whethe_Rent_Paid_Exceeds_1_lakhs` varchar(10) DEFAULT 'N',   `Total_No_Of_PAN_of_Landlord` int(10) DEFAULT '0',   `Landlord1` varchar(250) DEFAULT '',   `Landlord_PAN1` varchar(250) DEFAULT '',   `Landlord2` varchar(250) DEFAULT '',   `Landlord_PAN2` varchar(250) DEFAULT '',   `Landlord3` varchar(250) DEFAULT '',   `Landlord_PAN3` varchar(250) DEFAULT '',   `Landlord4` varchar(250) DEFAULT '',   `Landlord_PAN4` varchar(250) DEFAULT '',   `Whether_Interest_Paid_To_Lender` varchar(10) DEFAULT 'N',   `Total_No_Of_PAN_of_Lender` int(10) DEFAULT '0',   `Lender1` varchar(250) DEFAULT '',   `Lender_PAN1` varchar(250) DEFAULT '',   `Lender2` varchar(250) DEFAULT '',   `Lender_PAN2` varchar(250) DEFAULT '',   `Lender3` varchar(250) DEFAULT '',   `Lender_PAN3` varchar(250) DEFAULT '',   `Lender4` varchar(250) DEFAULT '',   `Lender_PAN4` varchar(250) DEFAULT '',  `Whether_Contributions_Paid_By_trustees` varchar(250) DEFAULT '',  `Name_Of_Superannuation_Fund` varchar(250) DEFAULT '',  `FromDate_Of_Contribution` varchar(250) DEFAULT '',  `ToDate_Of_Contribution` varchar(250) DEFAULT '',  `Amount_Of_Contribution_Repaid_On_Account_Of_PI` varchar(250) DEFAULT '',  `Average_Rate_Of_Deduction_Of_Tax_During_Preceding_Three_Years` varchar(250) DEFAULT '',  `Amount_Of_Tax_Deducted_On_Repayment_Of_Superannuation_Fund` varchar(250) DEFAULT '',  `Gross_Total_Income_including_Contribution` varchar(250) DEFAULT '',  `DocumentNo` varchar(250) DEFAULT '',  `IsModified` varchar(250) DEFAULT '',  `IsSuccess` int(10) DEFAULT '0',  `IsCompleted` int(10) DEFAULT '0',  `ErrorMsg` varchar(250) DEFAULT '',  `ModifyDate` datetime DEFAULT NULL,  PRIMARY KEY(`ID`)) ENGINE = " + (Glb_IsMyISAM ? "MyISAM" : "INNODB") + " AUTO_INCREMENT = 1 DEFAULT CHARSET = latin1; ", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create24StagingTable Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool Create27StagingTable()
        {
            // Uses the same check, create and alter flow as CreateStagingTable for
            // tds_27partymaster. Its CREATE statement has 42 columns: 39 plus BSRCode, ChallanNo
            // and ChallanDate, the three that the ALTER adds.
            bool result = false;

            DataSet ds = new DataSet();
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.tables WHERE table_schema = 'tdsstaging' AND table_name = 'tds_27partymaster'); ");

            string query = "CREATE TABLE  tds_27partymaster (ID bigint(20) NOT NULL auto_increment,DeducteeCode varchar(250) default '',DeducteeName varchar(500) default '',VendorID varchar(250) default '',Section varchar(250) default '',PAN varchar(250) default '',DocumentNo varchar(250) default '',Reason varchar(250) default '',CertificateNo varchar(250) default '',Tan varchar(250) default '',Fyear int(11) default '0',PaymentAmount decimal(18, 2) default '0.00',PaymentDate int(11) default '0',Rate decimal(18, 3) default '0.000',  TDS decimal(18, 2) default '0.00',Surcharge decimal(18, 2) default '0.00',Cess decimal(18, 2) default '0.00',TotalDeductedAmt decimal(18, 2) default '0.00',  GrossingUpIndicator varchar(250) default '',TDS_as_per_IT_Act_and_DTAA varchar(250) default '',Nature_Of_Remittance varchar(250) default '',Unique_ackno_of_the_form_15CA varchar(250) default '',Country_to_which_remittance_is_made varchar(250) default '',Flat_Door_Block_No varchar(250) default '',Name_of_Premises varchar(250) default '',Road_Street_Lane varchar(250) default '',Area_Locality varchar(250) default '',Town_District_City varchar(250) default '',State varchar(250) default '',PIN varchar(250) default '',EmailId varchar(250) default '',Contact_No varchar(250) default '',Tax_Identification_No_Unique_Identification_No varchar(250) default '',Is195PaymentToNonResidentRent varchar(250) default '',IsModified varchar(250) default '',IsSuccess int(10) default '0',IsCompleted int(10) default '0',ErrorMsg LONGTEXT ,ModifyDate datetime default NULL,BSRCode varchar(255) NOT NULL default '',ChallanNo varchar(255) NOT NULL default '',ChallanDate double NOT NULL default '0', PRIMARY KEY(`ID`)) ENGINE = " + (Glb_IsMyISAM ? "MyISAM" : "INNODB") + " AUTO_INCREMENT = 1 DEFAULT CHARSET = latin1; ";
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    ds = GetDataSet("SELECT * FROM tds_27partymaster; ");
                    if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Columns.Count == 42)
                    {
                        result = true;
                        return result;
                    }
                    else
                    {
                        query =
                             "ALTER TABLE `tds_27partymaster` ADD COLUMN BSRCode varchar(255) NOT NULL default '',ADD COLUMN ChallanNo varchar(255) NOT NULL default '',ADD COLUMN ChallanDate double NOT NULL default '0'";
                    }
                }
            }
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand(query, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create27StagingTable Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool Create28StagingTable()
        {
            // Uses the same flow for tds_28partymaster. The CREATE below defines 43 columns, but
            // the check expects 47, which is those 43 plus the four that Update28StagingTable
            // adds. A table therefore passes without changes only after Update28StagingTable has
            // added its four columns.
            bool result = false;

            DataSet ds = new DataSet();
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.tables WHERE table_schema = 'tdsstaging' AND table_name = 'tds_28partymaster'); ");
            string query = "CREATE TABLE tds_28partymaster (`ID` bigint(20) NOT NULL auto_increment,  `CollecteeCode` varchar(250) default '',  `CollecteeName` varchar(500) default '',  `VendorID` varchar(250) default '',  `Section` varchar(250) default '',  `PAN` varchar(250) default '',  `DocumentNo` varchar(250) default '',  `Reason` varchar(250) default '',  `CertificateNo` varchar(250) default '',  `Tan` varchar(250) default '',  `Fyear` int(11) default '0',  `CollectAmount` decimal(18, 2) default '0.00',  `CollectDate` int(11) default '0',  `Rate` decimal(18, 3) default '0.000',  `TCS` decimal(18, 2) default '0.00',  `Surcharge` decimal(18, 2) default '0.00',  `Cess` decimal(18, 2) default '0.00',  `TotalCollectedAmt` decimal(18, 2) default '0.00',  `GrossingUpIndicator` varchar(250) default '',  `Is_Collectee_NonResident` varchar(250) default '',  `Is_Permanent_Establishment_in_India` varchar(250) default '',`Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs` varchar(250) default '',  `Is_Services_for_which_cash_received_exceeds_2_lacs` varchar(250) default '',  `Is_Sale_of_Motor_vehicle_of_more_than_10_lacs` varchar(250) default '',  `Is_Tendu_leaves` varchar(250) default '',  `Is_Mining_and_Quarrying` varchar(250) default '',  `Is_Scrap` varchar(250) default '',  `Is_Parking_Lot` varchar(250) default '',  `Is_Toll_Plaza` varchar(250) default '',  `Is_Any_other_forest_product_not_being_timber_or_tendu_leave` varchar(250) default '',  `Is_Timber_obtained_under_any_mode_other_than_forest_lease` varchar(250) default '',  `Is_Timber_obtained_under_a_forest_lease` varchar(250) default '',  `Is_Alcoholic_liquor_for_human_consumption` varchar(250) default '',  `Is_Purchase_of_Coal_Lignite_or_Iron_Ore` varchar(250) default '',  `Is_Purchase_of_Bullion_or_Jewellery` varchar(250) default '',  `IsModified` varchar(250) default '',  `IsSuccess` int(10) default '0',  `IsCompleted` int(10) default '0',  `ErrorMsg` LONGTEXT,  `ModifyDate` datetime default NULL, BSRCode varchar(255) NOT NULL default '', ChallanNo varchar(255) NOT NULL default '', ChallanDate double NOT NULL default '0', PRIMARY KEY(`ID`)) ENGINE = " + (Glb_IsMyISAM ? "MyISAM" : "INNODB") + " AUTO_INCREMENT = 1 DEFAULT CHARSET = latin1; ";
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    ds = GetDataSet("SELECT * FROM tds_28partymaster; ");
                    if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Columns.Count == 47)
                    {
                        result = true;
                        return result;
                    }
                    else
                    {
                        query =
                             "ALTER TABLE `tds_28partymaster` ADD COLUMN BSRCode varchar(255) NOT NULL default '',ADD COLUMN ChallanNo varchar(255) NOT NULL default '',ADD COLUMN ChallanDate double NOT NULL default '0'";
                    }
                }
            }
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand(query, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create28StagingTable Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool Update28StagingTable()
        {
            // Adds Is_Payment_for_Overseas_Tour_Package, the two Is_Foreign_Remittance_under_LRS
            // columns and Is_Receipt_on_Sale_of_other_goods to tdsstaging.tds_28partymaster,
            // unless the first of these is already there. If the table itself is missing, the
            // ALTER fails and false is returned, so Create28StagingTable must run first.
            bool result = false;

            DataSet ds = new DataSet();

            // 1.Added new condition to Alter table if table is already exist without new added columns of new feature starts here.

            ds = GetDataSet("SELECT Is_Payment_for_Overseas_Tour_Package from `tdsstaging`.`tds_28partymaster`; ");

            // The probe selects the new column. If the column is missing, the query fails inside
            // GetDataSet and ds comes back with no table, which leads to the ALTER. Names are
            // compared lower-cased on both sides, so a difference only in case still counts as
            // present.
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Columns[0].ToString().ToLower() == "Is_Payment_for_Overseas_Tour_Package".ToLower())
            {
                result = true;
                return result;
            }
            // 1.New condition to Alter table if table is already exist without new added columns of new feature ends here. 
            else
            {
                MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
                MySqlCommand cmd = new MySqlCommand("ALTER TABLE `tdsstaging`.`tds_28partymaster` ADD COLUMN `Is_Payment_for_Overseas_Tour_Package` VARCHAR(250) , ADD COLUMN `Is_Foreign_Remittance_under_LRS_for_education` VARCHAR(250) ,ADD COLUMN `Is_Foreign_Remittance_under_LRS_in_other_cases` VARCHAR(250) ,ADD COLUMN `Is_Receipt_on_Sale_of_other_goods` VARCHAR(250) ; ", conn);
                try
                {
                    conn.Open();
                    cmd.CommandType = CommandType.Text;
                    cmd.ExecuteNonQuery();
                    result = true;
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("Update28StagingTable Exception = " + ex.Message);
                }
                finally
                {
                    conn.Close();

                }
                return result;
            }
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool CreateChallanStagingTable()
        {
            // Creates tds_challanmaster in the config's database when the check on schema
            // tdsstaging finds no such table. An existing table is kept as it is, whatever its
            // columns. ChallanDate is int(11) here, while the party tables store ChallanDate as
            // double.
            bool result = false;

            DataSet ds = new DataSet();
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.tables WHERE table_schema = 'tdsstaging' AND table_name = 'tds_challanmaster'); ");

            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    result = true;
                    return result;
                }
            }

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand("CREATE TABLE  tds_challanmaster (`ID` bigint(20) NOT NULL auto_increment,`Tan` varchar(250) default '', `Fyear` int(11) default '0',  `BSRCode` varchar(250) default '', `ChallanDate` int(11) default '0',    `ChallanNo` varchar(250) default '',  `Section` varchar(250) default '',  `TotalChallanAmt` decimal(18, 2) default '0.00',`Interest` decimal(18, 2) default '0.00',  `LateFee` decimal(18, 2) default '0.00', `Surcharge` decimal(18, 2) default '0.00', `Cess` decimal(18, 2) default '0.00',  `TDS` decimal(18, 2) default '0.00',`Others` decimal(18, 2) default '0.00',`Excess_Deposit` decimal(18, 2) default '0.00',`Previous_Excess` decimal(18, 2) default '0.00',`TotalChallanAmt_IncludingExcess` decimal(18, 2) default '0.00',`Form` varchar(250) default '',`Quarter` varchar(250) default '', `DocumentNo` varchar(250) default '',`IsModified` varchar(250) default '',  `IsSuccess` int(10) default '0',  `IsCompleted` int(10) default '0',  `ErrorMsg` varchar(250) default '',  `ModifyDate` datetime default NULL,   PRIMARY KEY(`ID`)) ENGINE = " + (Glb_IsMyISAM ? "MyISAM" : "INNODB") + " AUTO_INCREMENT = 1 DEFAULT CHARSET = latin1; ", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateChallanStagingTable Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool CreateStagingProceedure()
        {
            // Creates the InsertFromStaging procedure from the Proc26 text in
            // Config/StagingProc.xml, unless it already exists in tdsstaging. The whole CREATE
            // PROCEDURE text is sent as one command, so it must be a single statement with no
            // client DELIMITER lines. When the file is missing, the text is "Proc File not
            // Found.", which the server rejects, and false is returned after logging.
            bool result = false;

            DataSet ds = new DataSet();
            // The name is compared upper-cased on both sides, so any case of InsertFromStaging
            // counts as present. An existing procedure is never replaced here; new text in the XML
            // takes effect only after DeleteStagingProceedure has dropped the old one.
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = 'tdsstaging' and  ROUTINE_TYPE = 'PROCEDURE' AND Ucase(ROUTINE_NAME) = Ucase('InsertFromStaging'))");
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    result = true;
                    return result;
                }
            }
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            // getProcedureString overwrites applicationString with the procedure text. The
            // connection string was taken on the line before, so this order keeps it intact for
            // this connection.
            string query = getProcedureString("26");
            MySqlCommand cmd = new MySqlCommand(query, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateStagingTable Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }

        /// <summary>
        /// Purpose: create 24party staging procedure
        /// </summary>
        /// <returns></returns>
        public bool Create24StagingProceedure()
        {
            // Uses the same flow for InsertFrom24Staging with the Proc24 text.
            // DeleteStagingProceedure does not drop this procedure, so once created it is never
            // refreshed by these methods.
            bool result = false;

            DataSet ds = new DataSet();
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = 'tdsstaging' and  ROUTINE_TYPE = 'PROCEDURE' AND Ucase(ROUTINE_NAME) = Ucase('InsertFrom24Staging'))");
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    result = true;
                    return result;
                }
            }
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            string query = getProcedureString("24");
            MySqlCommand cmd = new MySqlCommand(query, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create24StagingTable Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool DeleteStagingProceedure()
        {
            // Drops InsertFromStaging, InsertFrom27Staging and InsertFrom28Staging in tdsstaging,
            // in that order, on one connection. IF EXISTS means a missing procedure raises no
            // error. A failure stops the later drops and returns false after logging, with any
            // earlier drops already done. The Create...Proceedure methods skip a procedure that
            // exists, so running this first lets them load the current XML text.
            bool result = false;

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            MySqlCommand cmd = new MySqlCommand("DROP PROCEDURE IF EXISTS `tdsstaging`.`InsertFromStaging`", conn);
            MySqlCommand cmd1 = new MySqlCommand("DROP PROCEDURE IF EXISTS `tdsstaging`.`InsertFrom27Staging`", conn);
            MySqlCommand cmd2 = new MySqlCommand("DROP PROCEDURE IF EXISTS `tdsstaging`.`InsertFrom28Staging`", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                cmd1.CommandType = CommandType.Text;
                cmd1.ExecuteNonQuery();
                cmd2.CommandType = CommandType.Text;
                cmd2.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("DeleteStagingProceedure Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }


        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool Create27StagingProceedure()
        {
            // Creates InsertFrom27Staging from the Proc27 node, using the same check-then-create
            // flow as CreateStagingProceedure.
            bool result = false;

            DataSet ds = new DataSet();
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = 'tdsstaging' and  ROUTINE_TYPE = 'PROCEDURE' AND Ucase(ROUTINE_NAME) = Ucase('InsertFrom27Staging'))");
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    result = true;
                    return result;
                }
            }
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            string query = getProcedureString("27");
            MySqlCommand cmd = new MySqlCommand(query, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create27StagingProceedure Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool Create28StagingProceedure()
        {
            // Creates InsertFrom28Staging from the Proc28 node. If the node is missing, the text
            // comes back empty, the empty command fails, and that failure is logged here.
            bool result = false;

            DataSet ds = new DataSet();
            ds = GetDataSet("SELECT EXISTS(SELECT * FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = 'tdsstaging' and  ROUTINE_TYPE = 'PROCEDURE' AND Ucase(ROUTINE_NAME) = Ucase('InsertFrom28Staging'))");
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                object recordFound = ds.Tables[0].Rows[0][0];
                if (recordFound != null && Convert.ToInt16(recordFound) > 0)
                {
                    result = true;
                    return result;
                }
            }
            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());
            string query = getProcedureString("28");
            MySqlCommand cmd = new MySqlCommand(query, conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create28StagingProceedure Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }
        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public string getProcedureString(string ProcType)
        {
            // Returns the inner text of MySQL/Proc26, Proc27, Proc28 or Proc24 in
            // Config/StagingProc.xml for ProcType "26", "27", "28" or "24". It reuses the shared
            // applicationString field, so after this call that field holds procedure text rather
            // than a connection string. Any other ProcType, or a load or lookup error, returns an
            // empty string, and a missing file returns "Proc File not Found.".
            applicationString = "";

            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Config/StagingProc.xml"))
            {
                try
                {
                    XmlDocument doc = new XmlDocument();
                    doc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Config/StagingProc.xml");
                    XmlNode ServerRoot;
                    if (ProcType == "26")
                    {
                        ServerRoot = doc.SelectSingleNode("MySQL/Proc26");
                        // A missing node makes InnerText throw. The error is logged, and "" is
                        // returned, as set above.
                        applicationString = ServerRoot.InnerText;
                    }
                    else if (ProcType == "27")
                    {
                        ServerRoot = doc.SelectSingleNode("MySQL/Proc27");
                        applicationString = ServerRoot.InnerText;
                    }
                    else if (ProcType == "28")
                    {
                        ServerRoot = doc.SelectSingleNode("MySQL/Proc28");
                        applicationString = ServerRoot.InnerText;
                    }
                    else if (ProcType == "24")
                    {
                        ServerRoot = doc.SelectSingleNode("MySQL/Proc24");
                        applicationString = ServerRoot.InnerText;
                    }



                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("getProcedureString Exception = " + ex.Message);
                }
            }
            else
            {
                applicationString = "Proc File not Found.";
            }
            return applicationString;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <returns></returns>
        public bool CreateStagingDatabase()
        {
            // Creates tdsstaging through a connection to the mysql database, since a connection
            // string that names tdsstaging cannot open before that database exists. IF NOT EXISTS
            // means repeated calls change nothing. It must run before the table and procedure
            // methods, whose checks and statements refer to tdsstaging.
            bool result = false;
            MySqlConnection conn = new MySqlConnection(GetAppConnectionStringDefault());
            MySqlCommand cmd = new MySqlCommand("CREATE DATABASE IF NOT EXISTS tdsstaging; ", conn);
            try
            {
                conn.Open();
                cmd.CommandType = CommandType.Text;
                cmd.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateStagingDatabase Exception = " + ex.Message);
            }
            finally
            {
                conn.Close();

            }
            return result;
        }


        public int UpdatePartyResult(DataTable dt)
        {
            // Writes an error back to each tds_partymaster row listed in dt: IsSuccess becomes 0,
            // ErrorMsg comes from the Error column and ModifyDate is set to now, matching on
            // DocumentNo, FYear and ID together. dt must have columns named Error, DocumentNo,
            // FYear and ID; a missing one throws on the first row and ends in the catch. The
            // returned value is the count from the last UPDATE that ran, not a total, and 0 for an
            // empty table.
            int result = 0;

            UtilityFunction.WriteErrorLog("Updating errors: Start");

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());

            try
            {
                conn.Open();
                // One command is prepared and its four parameters are created once with
                // placeholder values. Only their Value is swapped for each row, so the same
                // statement text is sent every time.
                MySqlCommand cmd = new MySqlCommand("Update tds_partymaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE DocumentNo=?DocumentNo AND FYear=?FYear AND ID=?ID", conn);
                cmd.Parameters.AddWithValue("?ErrorMsg", "");
                cmd.Parameters.AddWithValue("?DocumentNo", "");
                cmd.Parameters.AddWithValue("?FYear", "");
                cmd.Parameters.AddWithValue("?ID", "");
                cmd.CommandType = CommandType.Text;
                // Rows are updated one at a time with no transaction, so rows before a failing one
                // keep their new error text. IsCompleted is left unchanged.
                foreach (DataRow row in dt.Rows)
                {
                    cmd.Parameters["?ErrorMsg"].Value = row["Error"];
                    cmd.Parameters["?DocumentNo"].Value = row["DocumentNo"];
                    cmd.Parameters["?FYear"].Value = row["FYear"];
                    cmd.Parameters["?ID"].Value = row["ID"];

                    result = cmd.ExecuteNonQuery();
                }
                UtilityFunction.WriteErrorLog("Updating errors: End");
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("BaseDALC => UpdatePartyResult Exception: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// Purpose: update 24Deductee result
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public int Update24DeducteeResult(DataTable dt)
        {
            // Same per-row error write-back as UpdatePartyResult(DataTable), against
            // tds_24deductee. A DBNull in the Error column is sent as SQL NULL.
            int result = 0;

            UtilityFunction.WriteErrorLog("Updating Update24DeducteeResult errors: Start");

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());

            try
            {
                conn.Open();
                MySqlCommand cmd = new MySqlCommand("Update tds_24deductee set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE DocumentNo=?DocumentNo AND FYear=?FYear AND ID=?ID", conn);
                cmd.Parameters.AddWithValue("?ErrorMsg", "");
                cmd.Parameters.AddWithValue("?DocumentNo", "");
                cmd.Parameters.AddWithValue("?FYear", "");
                cmd.Parameters.AddWithValue("?ID", "");
                cmd.CommandType = CommandType.Text;
                foreach (DataRow row in dt.Rows)
                {
                    cmd.Parameters["?ErrorMsg"].Value = row["Error"];
                    cmd.Parameters["?DocumentNo"].Value = row["DocumentNo"];
                    cmd.Parameters["?FYear"].Value = row["FYear"];
                    cmd.Parameters["?ID"].Value = row["ID"];

                    result = cmd.ExecuteNonQuery();
                }
                UtilityFunction.WriteErrorLog("Updating Update24DeducteeResult errors: End");
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("BaseDALC => Update24DeducteeResult Exception: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// Purpose: update 24party result
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public int Update24PartyResult(DataTable dt)
        {
            // Same write-back against tds_24partymaster. A row whose DocumentNo, FYear and ID do
            // not all match changes nothing, and if it is the last row, the returned count is 0.
            int result = 0;

            UtilityFunction.WriteErrorLog("Updating Update24PartyResult errors: Start");

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());

            try
            {
                conn.Open();
                MySqlCommand cmd = new MySqlCommand("Update tds_24partymaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE DocumentNo=?DocumentNo AND FYear=?FYear AND ID=?ID", conn);
                cmd.Parameters.AddWithValue("?ErrorMsg", "");
                cmd.Parameters.AddWithValue("?DocumentNo", "");
                cmd.Parameters.AddWithValue("?FYear", "");
                cmd.Parameters.AddWithValue("?ID", "");
                cmd.CommandType = CommandType.Text;
                foreach (DataRow row in dt.Rows)
                {
                    cmd.Parameters["?ErrorMsg"].Value = row["Error"];
                    cmd.Parameters["?DocumentNo"].Value = row["DocumentNo"];
                    cmd.Parameters["?FYear"].Value = row["FYear"];
                    cmd.Parameters["?ID"].Value = row["ID"];

                    result = cmd.ExecuteNonQuery();
                }
                UtilityFunction.WriteErrorLog("Updating Update24PartyResult errors: End");
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("BaseDALC => Update24PartyResult Exception: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }


        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <param name="objErrorList"></param>
        /// <returns></returns>
        public int UpdatePartyResult(List<Push_ErrorList> objErrorList)
        {
            // List form of UpdatePartyResult(DataTable). The values come from each
            // Push_ErrorList's ErrorMessage, DocumentNo, FYear and ID properties instead of named
            // columns, so no column lookup can fail. An empty list sends no statement and returns
            // 0, and a null list throws inside the try and is logged.
            int result = 0;


            UtilityFunction.WriteErrorLog("Updating errors: Start");

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());

            try
            {
                conn.Open();
                MySqlCommand cmd = new MySqlCommand("Update tds_partymaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE DocumentNo=?DocumentNo AND FYear=?FYear AND ID=?ID", conn);
                cmd.Parameters.AddWithValue("?ErrorMsg", "");
                cmd.Parameters.AddWithValue("?DocumentNo", "");
                cmd.Parameters.AddWithValue("?FYear", "");
                cmd.Parameters.AddWithValue("?ID", "");
                cmd.CommandType = CommandType.Text;
                foreach (Push_ErrorList row in objErrorList)
                {
                    cmd.Parameters["?ErrorMsg"].Value = row.ErrorMessage;
                    cmd.Parameters["?DocumentNo"].Value = row.DocumentNo;
                    cmd.Parameters["?FYear"].Value = row.FYear;
                    cmd.Parameters["?ID"].Value = row.ID;

                    result = cmd.ExecuteNonQuery();
                }
                UtilityFunction.WriteErrorLog("Updating errors: End");
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("BaseDALC => UpdatePartyResult Exception: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <param name="objErrorList"></param>
        /// <returns></returns>
        public int Update27PartyResult(List<Push_ErrorList> objErrorList)
        {
            // List-based write-back for tds_27partymaster, whose ErrorMsg column is LONGTEXT, so
            // long messages are stored whole.
            int result = 0;

            UtilityFunction.WriteErrorLog("Updating errors: Start");

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());

            try
            {
                conn.Open();
                MySqlCommand cmd = new MySqlCommand("Update tds_27partymaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE DocumentNo=?DocumentNo AND FYear=?FYear AND ID=?ID", conn);
                cmd.Parameters.AddWithValue("?ErrorMsg", "");
                cmd.Parameters.AddWithValue("?DocumentNo", "");
                cmd.Parameters.AddWithValue("?FYear", "");
                cmd.Parameters.AddWithValue("?ID", "");
                cmd.CommandType = CommandType.Text;
                foreach (Push_ErrorList row in objErrorList)
                {
                    cmd.Parameters["?ErrorMsg"].Value = row.ErrorMessage;
                    cmd.Parameters["?DocumentNo"].Value = row.DocumentNo;
                    cmd.Parameters["?FYear"].Value = row.FYear;
                    cmd.Parameters["?ID"].Value = row.ID;

                    result = cmd.ExecuteNonQuery();
                }
                UtilityFunction.WriteErrorLog("Updating errors: End");
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("BaseDALC => UpdatePartyResult Exception: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <param name="objErrorList"></param>
        /// <returns></returns>
        public int Update28PartyResult(List<Push_ErrorList> objErrorList)
        {
            // List-based write-back for tds_28partymaster. Its log lines carry a "28" prefix that
            // sets them apart from the other tables' lines.
            int result = 0;

            UtilityFunction.WriteErrorLog("28Updating errors: Start");

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());

            try
            {
                conn.Open();
                MySqlCommand cmd = new MySqlCommand("Update tds_28partymaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE DocumentNo=?DocumentNo AND FYear=?FYear AND ID=?ID", conn);

                cmd.Parameters.AddWithValue("?ErrorMsg", "");
                cmd.Parameters.AddWithValue("?DocumentNo", "");
                cmd.Parameters.AddWithValue("?FYear", "");
                cmd.Parameters.AddWithValue("?ID", "");
                cmd.CommandType = CommandType.Text;
                foreach (Push_ErrorList row in objErrorList)
                {
                    cmd.Parameters["?ErrorMsg"].Value = row.ErrorMessage;
                    cmd.Parameters["?DocumentNo"].Value = row.DocumentNo;
                    cmd.Parameters["?FYear"].Value = row.FYear;
                    cmd.Parameters["?ID"].Value = row.ID;

                    result = cmd.ExecuteNonQuery();
                }
                UtilityFunction.WriteErrorLog("28Updating errors: End");
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("28BaseDALC => UpdatePartyResult Exception: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public int Update28PartyResult(DataTable dt)
        {
            // DataTable form of the tds_28partymaster write-back. Like
            // UpdatePartyResult(DataTable), dt needs the Error, DocumentNo, FYear and ID columns.
            int result = 0;

            UtilityFunction.WriteErrorLog("28Updating errors: Start");

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());

            try
            {
                conn.Open();
                MySqlCommand cmd = new MySqlCommand("Update tds_28partymaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE DocumentNo=?DocumentNo AND FYear=?FYear AND ID=?ID", conn);

                cmd.Parameters.AddWithValue("?ErrorMsg", "");
                cmd.Parameters.AddWithValue("?DocumentNo", "");
                cmd.Parameters.AddWithValue("?FYear", "");
                cmd.Parameters.AddWithValue("?ID", "");
                cmd.CommandType = CommandType.Text;
                foreach (DataRow row in dt.Rows)
                {
                    cmd.Parameters["?ErrorMsg"].Value = row["Error"];
                    cmd.Parameters["?DocumentNo"].Value = row["DocumentNo"];
                    cmd.Parameters["?FYear"].Value = row["FYear"];
                    cmd.Parameters["?ID"].Value = row["ID"];

                    result = cmd.ExecuteNonQuery();
                }
                UtilityFunction.WriteErrorLog("28Updating errors: End");
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("28BaseDALC => UpdatePartyResult Exception: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// For MySQL Support
        /// </summary>
        /// <param name="objErrorList"></param>
        /// <returns></returns>
        public int UpdateChallanResult(List<Push_ErrorList> objErrorList)
        {
            // Error write-back for tds_challanmaster rows from a Push_ErrorList, matching on
            // DocumentNo, FYear and ID as for the party tables. Its ErrorMsg column is
            // varchar(250), as created by CreateChallanStagingTable.
            int result = 0;

            UtilityFunction.WriteErrorLog("UpdateChallanResult errors: Start");

            MySqlConnection conn = new MySqlConnection(GetAppConnectionString());

            try
            {
                conn.Open();
                MySqlCommand cmd = new MySqlCommand("Update tds_challanmaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE DocumentNo=?DocumentNo AND FYear=?FYear AND ID=?ID", conn);
                cmd.Parameters.AddWithValue("?ErrorMsg", "");
                cmd.Parameters.AddWithValue("?DocumentNo", "");
                cmd.Parameters.AddWithValue("?FYear", "");
                cmd.Parameters.AddWithValue("?ID", "");
                cmd.CommandType = CommandType.Text;
                foreach (Push_ErrorList row in objErrorList)
                {
                    cmd.Parameters["?ErrorMsg"].Value = row.ErrorMessage;
                    cmd.Parameters["?DocumentNo"].Value = row.DocumentNo;
                    cmd.Parameters["?FYear"].Value = row.FYear;
                    cmd.Parameters["?ID"].Value = row.ID;

                    result = cmd.ExecuteNonQuery();
                }
                UtilityFunction.WriteErrorLog("UpdateChallanResult errors: End");
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UpdateChallanResult => UpdateChallanResult Exception: " + ex.Message);
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        #endregion

    }
}
