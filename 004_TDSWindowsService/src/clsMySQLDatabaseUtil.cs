/*
 * Gives the service MySQL access with errors recorded instead of thrown. A static table maps
 * upper-cased database names to connection strings built from an XML config file, and each
 * instance copies its string from that table and opens its own connection. Call order:
 * CreateMySQLConnection registers a name, the constructor looks it up, Open connects,
 * BeginTransaction optionally starts work, the query methods run, then Commit or RollBack and
 * Close finish. Each method catches exceptions and writes the message to the object returned by
 * BrasatiaException.getObject. It then returns a default such as false, 0, null or an empty
 * DataSet.
 */
using MySql;
using MySql.Data;
using MySql.Data.MySqlClient;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Xml;
using BrasatiaException;
namespace TDS_WindowsService
{
    [Serializable]
    public class clsMySQLDatabaseUtil
    {
        /// <summary>
        /// Shared by every instance in the process. Keys are upper-cased database names and values
        /// are connection strings. Only SetGlobalConnection adds entries, and nothing here removes
        /// them.
        /// </summary>
        private static Hashtable HS_glbCon = new Hashtable();

        /// <summary>
        /// Holds the connection string copied from the shared table at construction. It stays ""
        /// when the name was never registered, and then Open does nothing and returns false.
        /// </summary>
        private string localcon = "";

        private MySqlConnection CurrentCon = null;

        /// <summary>
        /// True from a successful BeginTransaction until a successful Commit or RollBack. The query
        /// methods read it to decide whether to attach TR to a command.
        /// </summary>
        private bool Transaction = false;

        private bool ConnectionExist = false;

        /// <summary>
        /// Timeout in seconds. Only ExecuteNonQuery and ExecuteDeleteQuery use it; GetDataSet and
        /// ExecuteProcedure force 102, and ExecuteScalar leaves the command's own value.
        /// </summary>
        private int TimeOut = 120;
        /// <summary>
        /// Set only from Open's result and cleared by Close. Every check of whether the connection
        /// is open reads this flag, not the connection's State.
        /// </summary>
        private bool IsOpen = false;
        private MySqlTransaction TR;

        public bool IsConnectionExist
        {
            get { return ConnectionExist; }
        }

        /// <summary>
        /// True-if Transaction Started in Connection
        /// </summary>
        /// <returns></returns>
        public bool TransactionStarted
        {
            get { return Transaction; }
        }
        /// <summary>
        /// To Check Connection is Open or Not
        /// </summary>
        public bool ConOpened
        {
            get { return IsOpen; }
        }
        /// <summary>
        /// Set Comman TimeOut
        /// </summary>
        public int CommandTimeOut
        {
            set { TimeOut = value; }
        }
        /// <summary>
        /// Database Constructor
        /// </summary>
        /// <param name="DatabaseName"> Name Of The Database</param>
        public clsMySQLDatabaseUtil(string DatabaseName)
        {
            try
            {
                localcon = this.getConnection(DatabaseName);
                // Any string shorter than 10 characters counts as missing, so the "" returned for
                // an unregistered name gives ConnectionExist false.
                if (localcon == null || localcon.Length < 10)
                {
                    this.ConnectionExist = false;
                }
                else
                {
                    this.ConnectionExist = true;
                }
            }
            catch (Exception err)
            {
                // getConnection can throw here, for example when DatabaseName is null and the
                // table already has entries. The instance is then left with localcon as "", so
                // Open will fail.
                this.ConnectionExist = false;
                clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
            }

        }
        /// <summary>
        /// Begins Connection
        /// </summary>
        /// <returns>True if Connection is Established</returns>
        public bool Open()
        {
            bool IsConOpen = false;
            if (localcon.Length > 0)
            {
                try
                {
                    // Each call creates a fresh connection, and a connection from an earlier Open
                    // is closed first. Because pooling is on in the string, Close returns it to
                    // the pool instead of ending it.
                    if (this.IsOpen == true)
                    {
                        this.Close();
                    }
                    this.CurrentCon = new MySql.Data.MySqlClient.MySqlConnection(localcon);
                    this.CurrentCon.Open();
                    IsConOpen = true;
                }
                catch (Exception err)
                {
                    clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                }
            }
            // IsOpen reflects only this attempt. If a reopen fails after an earlier success, the
            // old connection has already been closed, so the flag becomes false.
            this.IsOpen = IsConOpen;
            return IsConOpen;

        }

        public bool BeginTransaction()
        {
            bool retVal = false;
            try
            {
                if (this.ConOpened == true)
                {
                    // TR is replaced each time. If a transaction is already running, the provider
                    // raises an error here, which is recorded, and Transaction stays true while
                    // the first transaction is still open.
                    this.TR = this.CurrentCon.BeginTransaction();
                    retVal = true;
                }
                else
                {
                    retVal = false;
                }
            }
            catch (Exception err)
            {
                clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
            }
            // Worked cases: success gives true. A failure on an open connection keeps the previous
            // value, so a running transaction still counts. Any call while the connection is
            // closed sets false, even if the flag was true before.
            Transaction = retVal || (Transaction && this.ConOpened);
            return retVal;
        }

        public bool Commit()
        {
            bool retVal = false;
            try
            {
                if (this.ConOpened == true)
                {
                    // When no transaction is marked, this returns false without error. A Commit
                    // that throws leaves Transaction true, so RollBack can still be attempted.
                    if (this.TransactionStarted == true)
                    {
                        try
                        {
                            this.TR.Commit();
                            this.Transaction = false;
                            retVal = true;
                        }
                        catch (Exception err)
                        {
                            clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                        }
                    }
                }
                else
                {
                    retVal = false;
                }
            }
            catch (Exception err)
            {
                clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
            }
            return retVal;
        }

        public bool RollBack()
        {
            bool retVal = false;
            try
            {
                if (this.ConOpened == true)
                {
                    // Mirrors Commit: it acts only when the connection is open and a transaction
                    // is marked, and clears Transaction only after Rollback succeeds.
                    if (this.TransactionStarted == true)
                    {
                        try
                        {
                            this.TR.Rollback();
                            this.Transaction = false;
                            retVal = true;
                        }
                        catch (Exception err)
                        {
                            clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                        }
                    }
                }
                else
                {
                    retVal = false;
                }
            }
            catch (Exception err)
            {
                clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
            }
            return retVal;
        }

        public bool Close()
        {
            bool retVal = false;
            // Transaction is not reset here. Only Commit, RollBack, or BeginTransaction on a
            // closed connection clears it. CurrentCon keeps the disposed object until the next
            // Open replaces it.
            if (this.ConOpened == true)
            {
                try
                {
                    this.CurrentCon.Close();
                    this.CurrentCon.Dispose();
                    retVal = true;
                    IsOpen = false;
                }
                catch (Exception err)
                {
                    clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                }
            }
            return retVal;
        }
        /// <summary>
        /// Creates A MySQL connection.
        /// </summary>
        /// <param name="DatabaseName">Database Name</param>
        /// <returns>True if connection succesful, otherwise false.</returns>
        public static bool CreateMySQLConnection(string DatabaseName)
        {
            // Returns true without reopening anything when the name is already registered. The
            // first registered string for a name is kept, even if the config file changes later.
            string conString = GetMySqlConnectionString(DatabaseName);
            return SetGlobalConnection(conString, DatabaseName);
        }
        /// <summary>
        /// Get MySQLConnectionString
        /// </summary>
        /// <param name="DatabaseName"></param>
        /// <returns></returns>
        public static string GetMySqlConnectionString(string DatabaseName)
        {
            string constr = "", serverip = "", Database = "", User = "", Password = "", Port = "";
            // The config path is built from the application base directory, so it does not depend
            // on the process's current directory.
            string ConfigurationFilePath = AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml";
            
            // An empty string comes back when the file is missing or the MYSQLString node is
            // absent. It also comes back when any of the five child elements is missing, because
            // the indexer gives null and the InnerText access throws into the catch below.
            if (System.IO.File.Exists(ConfigurationFilePath))
            {
                try
                {
                    XmlDocument xmldoc = new XmlDocument();
                    xmldoc.Load(ConfigurationFilePath);
                    XmlNode xmlnode = xmldoc.SelectSingleNode("ServerConfig/MYSQLString");
                    if (xmlnode != null)
                    {
                        serverip = xmlnode["SystemIp"].InnerText;
                        Database = xmlnode["DatabaseName"].InnerText;
                        User = xmlnode["UserName"].InnerText;
                        Password = UtilityFunction.XMLDecode(xmlnode["Password"].InnerText);
                        Port = xmlnode["Port"].InnerText;
                        // Produces "Server=host;Database=db;User
                        // ID=user;Password=pw;Pooling=true;Max Pool Size=30;Min Pool
                        // Size=5;Port=n". Every Open and Close by instances draws from and returns
                        // to this pool of 5 to 30 connections.
                        constr = "Server=" + serverip + ";Database=" + Database + ";User ID=" + User + ";Password=" + Password + ";Pooling=true;Max Pool Size=30;Min Pool Size=5;Port=" + Port + "";
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("GetMySqlConnectionString Exception = " + ex.Message);
                }
            }
            return constr;
        }
        /// <summary>
        /// Sets the global connection object.
        /// </summary>
        /// <param name="conString"></param>
        /// <returns>True or false depending on success to open MySQL connection.</returns>
        private static bool SetGlobalConnection(string conString, string DatabaseName)
        {
            bool retVal = false;
            try
            {
                // Names are matched case-insensitively, so "Sales" and "SALES" share one entry.
                if (!(IFConnectionExist(DatabaseName)))
                {
                    MySql.Data.MySqlClient.MySqlConnection conn1 = null;
                    conn1 = new MySql.Data.MySqlClient.MySqlConnection(conString);
                    // The test open and close proves the string works before it is stored. If Open
                    // throws, nothing is added and false is returned, so later constructors for
                    // that name get no connection.
                    conn1.Open();
                    conn1.Close();
                    HS_glbCon.Add(DatabaseName.ToUpper(), conString);
                }
                retVal = true;
            }
            catch (Exception err)
            {
                clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                retVal = false;
            }
            return retVal;
        }

        private string getConnection(string DatabaseName)
        {
            IDictionaryEnumerator HsEnum = HS_glbCon.GetEnumerator();
            while (HsEnum.MoveNext() == true)
            {
                // Both sides are upper-cased, so lookups match regardless of the caller's casing.
                // It is a linear scan, so cost grows with the number of registered names.
                if (HsEnum.Key.ToString().ToUpper() == DatabaseName.ToUpper())
                {
                    return (string)HsEnum.Value;
                }
            }
            return "";
        }

        private static bool IFConnectionExist(string DatabaseName)
        {
            IDictionaryEnumerator Hsenum = HS_glbCon.GetEnumerator();
            while (Hsenum.MoveNext() == true)
            {
                if (Hsenum.Key.ToString().ToUpper() == DatabaseName.ToUpper())
                {
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Get Dataset
        /// </summary>
        /// <param name="Command"></param>
        /// <returns></returns>
        public DataSet GetDataSet(MySqlCommand Command)
        {
            // An empty DataSet is returned both when the connection is not open and when the query
            // fails. Callers can tell these apart from "no rows" only through the recorded error.
            DataSet retVal = new DataSet();
            if (this.ConOpened == true)
            {
                try
                {
                    MySqlDataAdapter adapter = null;
                    // The fixed 102 overrides anything set through CommandTimeOut.
                    Command.CommandTimeout = 102;
                    Command.Connection = this.CurrentCon;
                    if (this.TransactionStarted == true)
                    {
                        Command.Transaction = this.TR;
                    }
                    adapter = new MySqlDataAdapter(Command);
                    adapter.Fill(retVal);
                }
                catch (Exception err)
                {
                    clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                }

            }
            return retVal;
        }
        public DataSet GetDataSet(MySqlCommand Command, List<string> Querylist, List<string> QueryTableName)
        {
            DataSet retVal = new DataSet();
            if (this.ConOpened == true)
            {
                try
                {
                    MySqlDataAdapter adapter = null;

                    Command.CommandTimeout = 102;
                    Command.Connection = this.CurrentCon;
                    if (this.TransactionStarted == true)
                    {
                        Command.Transaction = this.TR;
                    }
                    adapter = new MySqlDataAdapter(Command);
                    // Each query runs in turn through the same command and adapter, so parameters
                    // already on the command apply to every query. Results go into a table named
                    // by the entry at the same index in QueryTableName, which must be at least as
                    // long as Querylist. If query i throws, tables filled before it stay in the
                    // result and later queries are skipped. The caller's command keeps the last
                    // CommandText.
                    for (short i = 0; i <= Querylist.Count - 1; i += 1)
                    {
                        adapter.SelectCommand.CommandText = Querylist[i];
                        adapter.Fill(retVal, QueryTableName[i]);
                    }
                }
                catch (Exception err)
                {
                    clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                }

            }
            return retVal;
        }
        
        /// <summary>
        /// Get Dataset 
        /// </summary>
        /// <param name="Command"></param>
        /// <param name="lstQuery"></param>
        /// <returns></returns>
        public DataSet GetDataSet(MySqlCommand Command, Dictionary<string, string> lstQuery)
        {
            DataSet retVal = new DataSet();
            if (this.ConOpened == true)
            {
                try
                {
                    MySqlDataAdapter adapter = null;

                    Command.CommandTimeout = 102;
                    Command.Connection = this.CurrentCon;
                    if (this.TransactionStarted == true)
                    {
                        Command.Transaction = this.TR;
                    }
                    adapter = new MySqlDataAdapter(Command);
                    // Each key becomes the table name for its query's result, and the queries run
                    // in the dictionary's enumeration order. As in the list overload, a failure
                    // stops the loop but keeps the tables already filled.
                    foreach (string key in lstQuery.Keys)
                    {
                        adapter.SelectCommand.CommandText = lstQuery[key];
                        adapter.Fill(retVal, key);
                    }
                }
                catch (Exception err)
                {
                    clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                }

            }
            return retVal;
        }
        /// <summary>
        /// Execute Non Query Command
        /// </summary>
        /// <param name="Command"></param>
        /// <returns></returns>
        public int ExecuteNonQuery(MySqlCommand Command)
        {
            int RowsAffected = 0;
            try
            {
                // There is no open check here. A closed or never-opened connection makes the
                // provider throw, and 0 comes back. That is the same value as a statement that
                // changed no rows.
                Command.CommandTimeout = this.TimeOut;
                Command.Connection = this.CurrentCon;
                if (this.TransactionStarted == true)
                {
                    Command.Transaction = this.TR;
                }
                RowsAffected = Command.ExecuteNonQuery();
            }
            catch (Exception err)
            {
                clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
            }
            return RowsAffected;
        }
        /// <summary>
        /// Delete
        /// </summary>
        /// <param name="Command"></param>
        /// <returns></returns>
        public int ExecuteDeleteQuery(MySqlCommand Command)
        {
            int RowsAffected = 0;

            try
            {
                Command.CommandTimeout = this.TimeOut;
                Command.Connection = this.CurrentCon;
                if (this.TransactionStarted == true)
                {
                    Command.Transaction = this.TR;
                }
                RowsAffected = Command.ExecuteNonQuery();
            }
            catch (Exception err)
            {
                // Unlike the other methods, this one also sets Message to "Failed" on the shared
                // error object, besides recording DatabaseError.
                BrasatiaException.BrasatiaException Exobj = BrasatiaException.BrasatiaException.getObject();
                Exobj.DatabaseError = err.Message;
                Exobj.Message = "Failed";
            }
            return RowsAffected;
        }
        /// <summary>
        /// Return Scalar Value of Executed Query
        /// </summary>
        /// <param name="Command"></param>
        /// <returns></returns>
        public object ExecuteScalar(MySqlCommand Command)
        {
            // On failure the caller gets null. When the query returns no rows, ExecuteScalar
            // itself returns null.
            object RetVal = null;
            try
            {
                // There is no open check and no timeout is set, so the command's own
                // CommandTimeout applies.
                Command.Connection = this.CurrentCon;
                if (this.TransactionStarted == true)
                {
                    Command.Transaction = this.TR;
                }
                RetVal = Command.ExecuteScalar();
            }
            catch (Exception err)
            {
                clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
            }
            return RetVal;
        }

        public DataSet ExecuteProcedure(MySqlCommand Command, string ProcedureName, List<MySqlParameter> _ParameterList)
        {
            DataSet retVal = new DataSet();
            if (this.ConOpened == true)
            {
                try
                {
                    MySqlDataAdapter adapter = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = this.CurrentCon;
                    // The caller's command is changed in place: its type, text and timeout are
                    // overwritten. The parameters are appended to any it already holds, so reusing
                    // one command across calls keeps the earlier parameters.
                    Command.CommandType = CommandType.StoredProcedure;
                    Command.CommandText = ProcedureName;
                    foreach (MySqlParameter Param in _ParameterList)
                    {
                        Command.Parameters.Add(Param);
                    }
                    if (this.TransactionStarted == true)
                    {
                        Command.Transaction = this.TR;
                    }
                    adapter = new MySqlDataAdapter(Command);
                    adapter.Fill(retVal);
                }
                catch (Exception err)
                {
                    clsMySQLDatabaseUtil.setDataBaseErrorMessage(err.Message);
                }

            }
            return retVal;
        }
        private static void setDataBaseErrorMessage(string errMsg)
        {
            // Each call overwrites DatabaseError on the object that getObject returns, which is
            // the only record a caller can read after a failed call.
            BrasatiaException.BrasatiaException Exobj = BrasatiaException.BrasatiaException.getObject();
            Exobj.DatabaseError = errMsg;
        }
    }
}
