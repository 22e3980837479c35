/*
 * Builds parameterised MySQL commands from an entity that exposes its columns through a cursor:
 * InitPos, MoveNext, and the current member's name, value and type. Each builder writes the SQL
 * text, CommandType and parameters into the caller's MySqlCommand and returns true. If an
 * exception occurs inside its try, it stores the message on the shared object from
 * BrasatiaException.getObject() and returns false. Inserts end with a SELECT of last_insert_id(),
 * and updates and deletes built by the save methods end with a SELECT of the row id as newId, so
 * running the command returns the affected id. Placeholders are "?args_" plus the column name, and
 * each is paired with a parameter made by AddParameter.
 */
using System;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using BrasatiaException;

namespace TDS_WindowsService
{
    /// <summary>
    /// Holds no state; every member is static.
    /// </summary>
    [Serializable]
    class MySqlDatabaseSetup
    {
        /// <summary>
        /// Creates a parameter whose type is set explicitly from PDBType rather than inferred from
        /// the value, then assigns the value; PName must match the placeholder written into the
        /// command text.
        /// </summary>
        public static MySqlParameter AddParameter(string PName, object PValue, MySqlDbType PDBType)
        {
            MySqlParameter LmySqlParameter = new MySqlParameter(PName, PDBType);
            LmySqlParameter.Value = PValue;
            return LmySqlParameter;
        }

        /// <summary>
        /// Chooses the statement from the entity state: an Id of 0 gives an INSERT, otherwise
        /// IsDeleteRow 1 gives a soft-delete UPDATE, 2 adds nothing, and any other value gives a
        /// full UPDATE. Returns false on failure, with the message left on the shared
        /// BrasatiaException object.
        /// </summary>
        public static Boolean GetInsertQuery(EntityBaseNew objEntity, ref MySqlCommand cmd)
        {
            // Starts true, and only a caught exception turns it false, so a branch that adds
            // nothing (IsDeleteRow 2) still reports success with cmd untouched.
            bool _success = true;
            StringBuilder Query = new StringBuilder();
            StringBuilder queryval = new StringBuilder();
            // Shared error holder: the catch blocks write the database message and "Failed" here
            // for the caller to read after a false return.
            BrasatiaException.BrasatiaException wexception = BrasatiaException.BrasatiaException.getObject();
            object Value = null;
            // An Id of 0 marks a row not yet stored, so it is inserted rather than updated.
            if (objEntity.GetId() == 0)
            {
                Query.Append("INSERT INTO " + objEntity.GetTableName() + " ( ");
                queryval.Append("Values ( ");
                // Resets the member cursor; the do-while handles the current member before
                // MoveNext advances, so the first member is always visited.
                objEntity.InitPos();
                // Stays 0 until the first non-last member is written and decides whether a " , "
                // separator precedes a name. Example with members A, B (null), C: A writes "A  "
                // and sets i to 1, B adds nothing, and C, the last, adds " , C ) ", giving "INSERT
                // INTO t ( A   , C ) ".
                int i = 0;
                try
                {
                    do
                    {
                        // Null members get neither a column nor a parameter, so the INSERT leaves
                        // those columns to the database default.
                        if (objEntity.CurrObjVal() != null)
                        {
                            // The last member closes both lists with " )"; a null last member
                            // closes them in the else branch below.
                            if (objEntity.IsLastItem())
                            {
                                Query.Append((i == 0 ? "" : " , ") + objEntity.GetObjName() + " ) ");
                                queryval.Append((i == 0 ? "" : " , ") + "?args_" + objEntity.GetObjName() + " ) ");
                            }
                            else
                            {
                                if (i == 0)
                                {
                                    Query.Append(objEntity.GetObjName() + "  ");
                                    queryval.Append("?args_" + objEntity.GetObjName() + "  ");
                                    i++;
                                }
                                else
                                {
                                    Query.Append(" , " + objEntity.GetObjName());
                                    queryval.Append(" , ?args_" + objEntity.GetObjName());
                                }
                            }
                            // A VarChar value that is empty or whitespace only is sent as a single
                            // space; for example "   " becomes " ", while "abc" is passed on
                            // unchanged as the original object.
                            if (objEntity.CurrObjMySqlDbType() == MySqlDbType.VarChar)
                            {
                                if (objEntity.CurrObjVal().ToString().Trim().Length == 0)
                                {
                                    Value = " ";
                                }
                                else
                                {
                                    Value = objEntity.CurrObjVal();
                                }
                            }
                            else
                            {
                                Value = objEntity.CurrObjVal();
                            }
                            // The parameter name is built the same way as the placeholder written
                            // above, so the two pair up by name. Parameters are appended, so a
                            // reused command keeps any it already had.
                            cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjName(), Value, objEntity.CurrObjMySqlDbType()));
                        }
                        else
                        {
                            if (objEntity.IsLastItem())
                            {
                                Query.Append(" ) ");
                                queryval.Append(" ) ");
                            }
                        }
                    }
                    while (objEntity.MoveNext());
                    cmd.CommandType = System.Data.CommandType.Text;
                    // Joins the column list and value list, then adds a second statement whose
                    // single column newid is the auto-increment value just generated on this
                    // connection.
                    cmd.CommandText = Query.ToString() + " " + queryval.ToString() + ";  select last_insert_id() as newid";
                    Query = null;
                    queryval = null;
                }
                catch (Exception ex)
                {
                    _success = false;
                    wexception.DatabaseError = ex.Message;
                    wexception.Message = "Failed";
                }
            }
            else
            {
                // IsDeleteRow 1 is a soft delete: only the entity's delete-flag column is set to
                // 'True', and the row is kept.
                if (objEntity.IsDeleteRow() == 1)
                {
                    Query.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    objEntity.InitPos();
                    long upid = 0;
                    try
                    {
                        do
                        {
                            // Column names are compared in lower case, so "Id" and "ID" both count
                            // as the key column.
                            if (objEntity.GetObjName().ToString().ToLower() == "id")
                            {
                                upid = Convert.ToInt64(objEntity.CurrObjVal());
                            }
                            else if (objEntity.GetDelFlag().ToLower() == objEntity.GetObjName().ToString().ToLower())
                            {
                                Query.Append(objEntity.GetObjName() + " = 'True'");
                                // The scan stops at the delete-flag column, so the id is captured
                                // only if its member comes before the flag; otherwise upid stays
                                // 0.
                                break;
                            }
                        }
                        while (objEntity.MoveNext());
                        Query.Append(" WHERE Id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", upid, MySqlDbType.Int64));
                        cmd.CommandType = System.Data.CommandType.Text;
                        // upid is bound as the WHERE parameter and is also written as text into
                        // the trailing SELECT, so the result matches the insert path's single-id
                        // shape.
                        cmd.CommandText = Query.ToString() + ";  Select " + upid.ToString() + " as newId";
                        Query = null;
                    }
                    catch (Exception ex)
                    {
                        _success = false;
                        wexception.DatabaseError = ex.Message;
                        wexception.Message = "Failed";
                    }
                }
                else if (objEntity.IsDeleteRow() == 2)
                {
                }
                else
                {
                    // Full update: every member except id is written into SET, including null
                    // ones.
                    Query.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    objEntity.InitPos();
                    long upid = 0;
                    // Places the separator the same way as the insert: only the first SET item has
                    // no leading " , ".
                    int i = 0;
                    try
                    {
                        do
                        {
                            if (objEntity.GetObjName().ToString().ToLower() == "id")
                            {
                                // The id goes to the WHERE clause, not into SET.
                                upid = Convert.ToInt64(objEntity.CurrObjVal());
                            }
                            else
                            {
                                if (i == 0)
                                {
                                    Query.Append(objEntity.GetObjName() + " = ?args_" + objEntity.GetObjName());
                                    i++;
                                }
                                else
                                {
                                    Query.Append(" , " + objEntity.GetObjName() + " = ?args_" + objEntity.GetObjName());
                                }
                                if (objEntity.CurrObjMySqlDbType() == MySqlDbType.VarChar)
                                {
                                    // Convert.ToString gives "" for null, so a null VarChar
                                    // short-circuits here and is sent as " " without reaching
                                    // ToString on null.
                                    if (Convert.ToString(objEntity.CurrObjVal()) == "" || objEntity.CurrObjVal().ToString().Trim().Length == 0)
                                    {
                                        Value = " ";
                                    }
                                    else
                                    {
                                        // Non-blank VarChar values are sent as strings here,
                                        // whereas the insert path passes the original object.
                                        Value = objEntity.CurrObjVal().ToString();
                                    }
                                }
                                else
                                {
                                    // Non-VarChar values, null included, go through as they are.
                                    Value = objEntity.CurrObjVal();
                                }
                                cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjName(), Value, objEntity.CurrObjMySqlDbType()));
                            }
                        }
                        while (objEntity.MoveNext());
                        Query.Append(" WHERE Id = ?args_Id");
                        // The key parameter is added after all SET parameters. Its name does not
                        // clash with them because the id member was kept out of SET.
                        cmd.Parameters.Add(AddParameter("?args_Id", upid, MySqlDbType.Int64));
                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = Query.ToString() + ";  Select " + upid.ToString() + " as newId";
                        Query = null;
                    }
                    catch (Exception ex)
                    {
                        _success = false;
                        wexception.DatabaseError = ex.Message;
                        wexception.Message = "Failed";
                    }
                }
            }
            return _success;
        }

        /// <summary>
        /// Same contract as GetInsertQuery, but members are read by name (GetObjectName,
        /// CurrObjectVal, CurrObjMySqlDbType(name)). The id column is left out of an INSERT so the
        /// database assigns it. The id is read up front by name, a soft delete sets the flag to 1
        /// without scanning, and IsDeleteRow 2 builds a hard DELETE.
        /// </summary>
        public static Boolean GetInsertQueryNewAutoIncrement(EntityBaseNew objEntity, ref MySqlCommand cmd)
        {
            bool _success = true;
            StringBuilder Query = new StringBuilder();
            StringBuilder queryval = new StringBuilder();
            BrasatiaException.BrasatiaException wexception = BrasatiaException.BrasatiaException.getObject();
            object Value = null;
            if (objEntity.GetId() == 0)
            {
                Query.Append("INSERT INTO " + objEntity.GetTableName() + " ( ");
                queryval.Append("Values ( ");
                objEntity.InitPos();
                int i = 0;
                try
                {
                    do
                    {                        
                        if (objEntity.CurrObjectVal() != null)
                        {
                            if (objEntity.IsLastItem())
                            {
                                Query.Append((i == 0 ? "" : " , ") + objEntity.GetObjectName() + " ) ");
                                queryval.Append((i == 0 ? "" : " , ") + "?args_" + objEntity.GetObjectName() + " ) ");
                            }
                            else
                            {
                                // continue in a do-while jumps to the MoveNext condition, so the
                                // id member is passed over with no column and no parameter and the
                                // loop still advances.
                                if (objEntity.GetObjectName().ToLower() == "id")
                                    continue;
                                if (i == 0)
                                {
                                    Query.Append(objEntity.GetObjectName() + "  ");
                                    queryval.Append("?args_" + objEntity.GetObjectName() + "  ");
                                    i++;
                                }
                                else
                                {
                                    Query.Append(" , " + objEntity.GetObjectName());
                                    queryval.Append(" , ?args_" + objEntity.GetObjectName());
                                }
                            }
                            // The type is looked up by the current column name and then used both
                            // for the blank-string rule and for the parameter below.
                            if (objEntity.CurrObjMySqlDbType(objEntity.GetObjectName()) == MySqlDbType.VarChar)
                            {
                                if (objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                                {
                                    Value = " ";
                                }
                                else
                                {
                                    Value = objEntity.CurrObjectVal();
                                }
                            }
                            else
                            {
                                Value = objEntity.CurrObjectVal();
                            }
                            cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjectName(), Value, objEntity.CurrObjMySqlDbType(objEntity.GetObjectName())));
                        }
                        else
                        {
                            if (objEntity.IsLastItem())
                            {
                                Query.Append(" ) ");
                                queryval.Append(" ) ");
                            }
                        }
                    }
                    while (objEntity.MoveNext());
                    cmd.CommandType = System.Data.CommandType.Text;
                    cmd.CommandText = Query.ToString() + " " + queryval.ToString() + ";  select last_insert_id() as newid";
                    Query = null;
                    queryval = null;
                }
                catch (Exception ex)
                {
                    _success = false;
                    wexception.DatabaseError = ex.Message;
                    wexception.Message = "Failed";
                }
            }
            else
            {
                long upid = 0;
                // Read by name before branching and outside any try, so a value Convert.ToInt64
                // rejects propagates to the caller instead of producing a false return.
                upid = Convert.ToInt64(objEntity.CurrObjectVal("id"));

                if (objEntity.IsDeleteRow() == 1)
                {
                    Query.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    try
                    {
                        // The flag column is set to 1 directly. No member scan happens, so the
                        // cursor position is left as it was.
                        Query.Append(objEntity.GetDelFlag() + " = 1");
                        Query.Append(" WHERE Id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", upid, MySqlDbType.Int64));
                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = Query.ToString() + ";  Select " + upid.ToString() + " as newId";
                        Query = null;
                    }
                    catch (Exception ex)
                    {
                        _success = false;
                        wexception.DatabaseError = ex.Message;
                        wexception.Message = "Failed";
                    }
                }
                else if (objEntity.IsDeleteRow() == 2)
                {

                    // IsDeleteRow 2 removes the row outright; the trailing SELECT still returns
                    // the id as newId.
                    Query.Append("delete from " + objEntity.GetTableName());
                    try
                    {
                        Query.Append(" WHERE Id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", upid, MySqlDbType.Int64));
                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = Query.ToString() + ";  Select " + upid.ToString() + " as newId";
                        Query = null;
                    }
                    catch (Exception ex)
                    {
                        _success = false;
                        wexception.DatabaseError = ex.Message;
                        wexception.Message = "Failed";
                    }
                }
                else
                {
                    Query.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    objEntity.InitPos();
                    int i = 0;
                    try
                    {
                        do
                        {
                            if (objEntity.GetObjectName().ToString().ToLower() == "id")
                            {
                                // Jumps to MoveNext, so the id member is skipped and never appears
                                // in SET.
                                continue;
                            }
                            else
                            {
                                if (i == 0)
                                {
                                    Query.Append(objEntity.GetObjectName() + " = ?args_" + objEntity.GetObjectName());
                                    i++;
                                }
                                else
                                {
                                    Query.Append(" , " + objEntity.GetObjectName() + " = ?args_" + objEntity.GetObjectName());
                                }
                                if (objEntity.CurrObjMySqlDbType(objEntity.GetObjectName()) == MySqlDbType.VarChar)
                                {
                                    // Same null and blank rule as the other update path: a null or
                                    // whitespace-only VarChar is sent as " ".
                                    if (Convert.ToString(objEntity.CurrObjectVal()) == "" || objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                                    {
                                        Value = " ";
                                    }
                                    else
                                    {
                                        Value = objEntity.CurrObjectVal().ToString();
                                    }
                                }
                                else
                                {
                                    Value = objEntity.CurrObjectVal();
                                }
                                cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjectName(), Value, objEntity.CurrObjMySqlDbType(objEntity.GetObjectName())));
                            }
                        }
                        while (objEntity.MoveNext());
                        // The WHERE key comes from upid, which was read by name before the branch.
                        Query.Append(" WHERE Id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", upid, MySqlDbType.Int64));
                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = Query.ToString() + ";  Select " + upid.ToString() + " as newId";
                        Query = null;
                    }
                    catch (Exception ex)
                    {
                        _success = false;
                        wexception.DatabaseError = ex.Message;
                        wexception.Message = "Failed";
                    }
                }
            }
            return _success;
        }


        /// <summary>
        /// Fills cmd only when the entity has a non-zero Id and IsDeleteRow returns 2. In that case
        /// it builds a plain DELETE by id with no trailing SELECT. Every other combination leaves
        /// cmd untouched and returns true.
        /// </summary>
        public static Boolean GetMasterDeleteQuery(EntityBaseNew objEntity, ref MySqlCommand cmd)
        {
            bool _success = true;
            StringBuilder Query = new StringBuilder();
            StringBuilder queryval = new StringBuilder();
            BrasatiaException.BrasatiaException wexception = BrasatiaException.BrasatiaException.getObject();
            object Value = null;

            if (objEntity.GetId() != 0)
            {
                long upid = 0;
                // Reads the key by name from the member values. GetId only decided whether this
                // branch runs at all.
                upid = Convert.ToInt64(objEntity.CurrObjectVal("id"));
                if (objEntity.IsDeleteRow() == 1)
                {

                }
                else if (objEntity.IsDeleteRow() == 2)
                {
                    Query.Append("delete from " + objEntity.GetTableName());
                    try
                    {
                        // Binds the key to ?args_Id. No result set follows, so callers run this as
                        // a non-query.
                        Query.Append(" WHERE id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", upid, MySqlDbType.Int64));
                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = Query.ToString();
                        Query = null;
                    }
                    catch (Exception ex)
                    {
                        _success = false;
                        wexception.DatabaseError = ex.Message;
                        wexception.Message = "Failed";
                    }
                }
                else
                {
                }
            }
            return _success;
        }

        /// <summary>
        /// Removes every row whose master column equals id; the id comes from the caller, not from
        /// the entity. With id 42, the text is "delete from &lt;table&gt; WHERE &lt;master
        /// column&gt; = ?args_Id" and ?args_Id carries 42. Nothing checks Id or IsDeleteRow first.
        /// </summary>
        public static Boolean GetChildDeleteQuery(EntityBaseNew objEntity, ref MySqlCommand cmd, long id)
        {
            bool _success = true;
            StringBuilder Query = new StringBuilder();
            BrasatiaException.BrasatiaException wexception = BrasatiaException.BrasatiaException.getObject();

            Query.Append("delete from " + objEntity.GetTableName());
            try
            {
                Query.Append(" WHERE " + objEntity.GetMasterColumnName() + " = ?args_Id");
                cmd.Parameters.Add(AddParameter("?args_Id", id, MySqlDbType.Int64));
                cmd.CommandType = System.Data.CommandType.Text;
                cmd.CommandText = Query.ToString();
                Query = null;
            }
            catch (Exception ex)
            {
                _success = false;
                wexception.DatabaseError = ex.Message;
                wexception.Message = "Failed";
            }

            return _success;
        }

        #region Update Queries
        /// <summary>
        /// Partial update: only members for which IsProperChange returns true go into SET, and the
        /// id member is skipped. Example with members id, A (unchanged), B and C (changed): the
        /// result is "UPDATE t Set B = ?args_B , C = ?args_C WHERE Id = ?args_Id".
        /// </summary>
        public static Boolean GetUpdateQuretyNew(EntityBaseNew objEntity, ref MySqlCommand cmd)
        {
            bool _success = true;
            StringBuilder Query = new StringBuilder();
            StringBuilder queryval = new StringBuilder();
            BrasatiaException.BrasatiaException wexception = BrasatiaException.BrasatiaException.getObject();
            object Value = null;

            Query.Append("UPDATE " + objEntity.GetTableName() + " Set ");
            objEntity.InitPos();
            int i = 0;
            try
            {
                long upid = 0;
                // Read inside the try, so a bad id here returns false with the message stored,
                // unlike GetInsertQueryNewAutoIncrement.
                upid = Convert.ToInt64(objEntity.CurrObjectVal("id"));
                do
                {
                    if (objEntity.GetObjectName().ToString().ToLower() == "id")
                    {
                        continue;
                    }
                    else
                    {
                        if (i == 0)
                        {
                            // i stays 0 until the first changed column is written, so that column
                            // gets no leading separator even when unchanged columns came before
                            // it.
                            if (objEntity.IsProperChange(objEntity.GetObjectName()))
                            {
                                Query.Append(objEntity.GetObjectName() + " = ?args_" + objEntity.GetObjectName());
                                i++;
                            }
                            else
                            {
                                // Skips an unchanged column without a parameter; continue moves on
                                // to MoveNext.
                                continue;
                            }
                        }
                        else
                        {
                            if (objEntity.IsProperChange(objEntity.GetObjectName()))
                            {
                                Query.Append(" , " + objEntity.GetObjectName() + " = ?args_" + objEntity.GetObjectName());
                            }
                            else
                            {
                                continue;
                            }
                        }
                        // The blank-to-space rule applies only to columns that passed the change
                        // check.
                        if (objEntity.CurrObjMySqlDbType(objEntity.GetObjectName()) == MySqlDbType.VarChar)
                        {
                            if (Convert.ToString(objEntity.CurrObjectVal()) == "" || objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                            {
                                Value = " ";
                            }
                            else
                            {
                                Value = objEntity.CurrObjectVal().ToString();
                            }
                        }
                        else
                        {
                            Value = objEntity.CurrObjectVal();
                        }
                        cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjectName(), Value, objEntity.CurrObjMySqlDbType(objEntity.GetObjectName())));
                    }
                }
                while (objEntity.MoveNext());
                Query.Append(" WHERE Id = ?args_Id");
                cmd.Parameters.Add(AddParameter("?args_Id", upid, MySqlDbType.Int64));
                cmd.CommandType = System.Data.CommandType.Text;
                // Ends with the id as newId so the result has the same shape as the insert path.
                cmd.CommandText = Query.ToString() + ";  Select " + upid.ToString() + " as newId";
                Query = null;
            }
            catch (Exception ex)
            {
                _success = false;
                wexception.DatabaseError = ex.Message;
                wexception.Message = "Failed";
            }

            return _success;
        }
        #endregion
    }
}
