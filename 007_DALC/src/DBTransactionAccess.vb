' Runs SQL against two kinds of database: ones chosen by a year plus a file name, and ones chosen
' by name alone through the Main methods. Reads use OLE DB or, when DALC_GlobalVar.ConnectionType
' selects it, MySQL. Each public method gets its connection string from ConnectionSTR, opens its
' own connection, does its work and closes it, so calls do not depend on one another. Write
' methods catch errors around execution and mostly report them as False. Insert and update methods
' walk an Entity_BaseClass field by field through the shared builders GetInsertQuery,
' GetUpdateQuery and GetUpdateQuery_MultiColumn. These fill an OleDbCommand with SQL text and
' positional parameters, and the caller then executes that command on its open connection.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Entity
Imports System.Text

''' <summary>
''' Marked Serializable and derived from MarshalByRefObject, so an instance can be called through a
''' proxy across application-domain boundaries. Every public method takes the year and database name
''' it needs, so one instance serves any database.
''' </summary>
<Serializable()> Public Class DBTransactionAccess
    Inherits MarshalByRefObject

    Dim demo As Boolean
    Shared HS_glbCon As New Hashtable
    ''' <summary>
    ''' Runs one statement on the year database and returns True, or False if opening or executing
    ''' throws. Unlike ExecuteNonQuery, it opens the connection without first checking its state.
    ''' </summary>
    Public Function ExecuteNonQuery_old(ByVal SqlStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        ' The function result is preset to True so the normal path needs no explicit Return; only
        ' the Catch overrides it with False.
        ExecuteNonQuery_old = True
        Dim ConSTR As New ConnectionSTR
        ' The connection string comes from ConnectionSTR using both FYear and DatabaseName. The
        ' Main methods further down use GetLoginConnectionstr with the name alone.
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            cmdconn.Open()
            cmd.Connection = cmdconn
            cmd.CommandText = SqlStr
            cmd.ExecuteNonQuery()

            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmd = Nothing
            cmdconn = Nothing
        Catch ex As Exception
            ' The Catch closes only if Open succeeded; if Open itself threw, the state is still
            ' Closed and there is nothing to close.
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True after the statement runs, False on any exception. The count of affected rows is
    ''' discarded, so a statement that matches no rows still returns True.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal SqlStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        ExecuteNonQuery = True
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            ' Worked example: FYear 7 with DatabaseName "Comp12.mdb" lowercases to "comp12.mdb",
            ' loses "comp" and ".mdb" to leave "12", and yields "712". Replace removes every
            ' occurrence of the text, not just a leading one.
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            cmd.CommandText = SqlStr
            cmd.ExecuteNonQuery()
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmd = Nothing

        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs a list of SQL strings as one all-or-nothing unit on the year database. An empty list
    ''' runs no statement, commits an empty transaction and returns True.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_Transaction(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If


            cmd.Connection = cmdconn
            ' OleDb requires every command on a connection with a pending transaction to carry
            ' that transaction object, so it is assigned to cmd before any statement runs.
            cmd.Transaction = cmdconn.BeginTransaction()

            ' All statements run in one OleDbTransaction. A failing one rolls back the whole
            ' batch and False is returned; True is returned only when every statement ran.
            For Cnt = 0 To AL.Count - 1
                ' AL.Item returns Object; it is converted to String when assigned to CommandText,
                ' so an item that cannot be converted throws and triggers the rollback below.
                cmd.CommandText = AL.Item(Cnt)
                cmd.CommandType = CommandType.Text
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' The rollback happens here, before the rethrow, so the outer Catch only has
                    ' to close the connection and return False.
                    cmd.Transaction.Rollback()
                    Throw
                End Try
            Next
            ' Commit is reached only when every statement in the list ran without throwing.
            cmd.Transaction.Commit()

            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If

            Return True
        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return False
        End Try
        cmd = Nothing
        Return ExecuteNonQueryTDS_Transaction
    End Function
    ''' <summary>
    ''' Returns the first column of the first row, Nothing when the query yields no rows, or
    ''' DBNull.Value when that cell is null. Any failure also yields Nothing, so a failed query
    ''' looks the same to the caller as an empty one.
    ''' </summary>
    Public Function ExecuteScalar(ByVal SqlStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Object
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Dim objRet As Object = Nothing
        Try
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            cmd.CommandText = SqlStr
            objRet = cmd.ExecuteScalar()
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmd = Nothing

        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
        End Try
        ExecuteScalar = objRet
    End Function

    ''' <summary>
    ''' Inserts one row built from the entity's fields via GetInsertQuery. Returns True only after
    ''' ExecuteNonQuery completes; otherwise the unassigned Boolean result stays False and the
    ''' message goes to CreateLog.
    ''' </summary>
    Public Function InsertQueryTDS(ByVal ExcludeColumn As ArrayList, ByVal objEntity As Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn

            ' The builder fills cmd's CommandText and Parameters in place. cmd is already bound to
            ' the open connection, so the statement can run straight after.
            GetInsertQuery(ExcludeColumn, objEntity, cmd, TableName)

            cmd.ExecuteNonQuery()
            InsertQueryTDS = True

            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If

            cmd = Nothing
        Catch ex As Exception
            Dim wstr As String = "Exception =" + ex.Message
            CreateLog(wstr, "DBTransactionAccess", "InsertQueryTDS")
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
        End Try
        Return InsertQueryTDS
    End Function

    ''' <summary>
    ''' Updates the row whose UpdateColumnName matches the entity's value for that field;
    ''' UpdateColumnDatatype decides how that key is bound. Returns False and logs on failure,
    ''' because the Boolean result is set only after the statement runs.
    ''' </summary>
    Public Function UpdateQueryTDS(ByVal UpdateColumnName As String, ByVal ExcludeColumn As ArrayList, ByVal UpdateColumnDatatype As Integer, ByVal objEntity As Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn


            ' GetUpdateQuery leaves the key field out of the SET list and binds its value last for
            ' the WHERE clause.
            GetUpdateQuery(objEntity, cmd, TableName, UpdateColumnName, ExcludeColumn, UpdateColumnDatatype)

            cmd.ExecuteNonQuery()
            UpdateQueryTDS = True

            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If

            cmd = Nothing
        Catch ex As Exception
            Dim wstr As String = "Exception =" + ex.Message
            CreateLog(wstr, "DBTransactionAccess", "UpdateQueryTDS")
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If

        End Try
        Return UpdateQueryTDS
    End Function

    ''' <summary>
    ''' Fills one DataTable per Hashtable entry, named by its key, keeping only a window of each
    ''' result: Fill skips StartRecord rows and keeps at most MaxRecord. For example, StartRecord 20
    ''' and MaxRecord 10 keep the 21st to 30th rows of every query. There is no Try, so a failing
    ''' query throws to the caller.
    ''' </summary>
    Public Function GetDataTDSPaging(ByVal sqlText As Hashtable, ByVal FYear As Integer, ByVal StartRecord As Integer, ByVal MaxRecord As Integer, ByVal DatabaseName As String) As DataSet
        Dim Query As String = ""
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        ' Only the MSAccess and MySQL connection types are handled. For any other value neither
        ' branch runs and the function returns Nothing.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim ds As New DataSet
            ' Hashtable enumeration order is not defined, so the queries may run, and the tables
            ' be added, in any order.
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                ' The adapter gets a connection string rather than a connection, so it opens and
                ' closes its own connection for each query.
                Dim da As New OleDb.OleDbDataAdapter(Query, strConnection)
                da.Fill(ds, StartRecord, MaxRecord, item)
            Next
            GetDataTDSPaging = ds
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Dim ds As New DataSet
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                ' This branch passes the same ConnectionSTR string to the MySQL adapter, so that
                ' string has to be in MySQL form when this connection type is selected.
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(Query, strConnection)
                da.Fill(ds, StartRecord, MaxRecord, item)
            Next
            GetDataTDSPaging = ds
        End If
        Return GetDataTDSPaging
    End Function

    ''' <summary>
    ''' Same as GetDataTDSPaging without the row window: each query's full result lands in a table
    ''' named by its key, and an exception from any query propagates.
    ''' </summary>
    Public Function GetDataTDS(ByVal sqlText As Hashtable, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim Query As String = ""
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim ds As New DataSet
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                Dim da As New OleDb.OleDbDataAdapter(Query, strConnection)
                da.Fill(ds, item)
            Next
            GetDataTDS = ds
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Dim ds As New DataSet
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(Query, strConnection)
                da.Fill(ds, item)
            Next
            GetDataTDS = ds
        End If
        Return GetDataTDS
    End Function

    ''' <summary>
    ''' Runs a single statement text and returns True if it executed, False on any exception.
    ''' Nothing restricts the text to DELETE statements.
    ''' </summary>
    Public Function DeleteQueryTDS(ByVal QueStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn

            cmd.CommandText = QueStr
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()

            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If

            cmd = Nothing

            Return True
        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmd = Nothing
            Return False
        End Try
        Return DeleteQueryTDS
    End Function

    ''' <summary>
    ''' Like UpdateQueryTDS, but the WHERE clause is WhereCondStr appended as given. The caller
    ''' writes the whole condition, and every field not in ExcludeColumn is SET, key fields
    ''' included.
    ''' </summary>
    Public Function UpdateQueryTDS_MultiColumn(ByVal WhereCondStr As String, ByVal ExcludeColumn As ArrayList, ByVal objEntity As Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn

            GetUpdateQuery_MultiColumn(objEntity, cmd, TableName, ExcludeColumn, WhereCondStr)
            cmd.ExecuteNonQuery()
            UpdateQueryTDS_MultiColumn = True
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If

            cmd = Nothing

        Catch ex As Exception
            Dim wstr As String = "Exception =" + ex.Message
            CreateLog(wstr, "DBTransactionAccess", "UpdateQueryTDS_MultiColumn")
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
        End Try
        Return UpdateQueryTDS_MultiColumn
    End Function

    ''' <summary>
    ''' The Main variants reach the database named by DatabaseName alone through
    ''' GetLoginConnectionstr; no year is involved.
    ''' </summary>
    Public Function ExecuteNonQueryMain(ByVal SqlStr As String, ByVal DatabaseName As String) As Boolean
        ExecuteNonQueryMain = True
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            ' Without the year prefix, "Comp12.mdb" gives just "12".
            Dim vDbKey As String = DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            cmd.CommandText = SqlStr

            cmd.ExecuteNonQuery()

            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmd = Nothing

        Catch ex As Exception
            ' The log entry includes the failing SQL text, whereas the year-database
            ' ExecuteNonQuery logs nothing.
            Dim wstr As String = "Exception = " + ex.Message + ", SqlStr=" + SqlStr
            CreateLog(wstr, "DBTransaction", "ExecuteNonQueryMain")
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs each statement in turn on the login database without a transaction. A failing statement
    ''' is logged with its text and skipped, and True is still returned; False comes only from an
    ''' error outside the per-statement Try, such as failing to open the connection.
    ''' </summary>
    Public Function ExecuteNonQueryTDSMain_Transaction(ByVal AL As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If


            cmd.Connection = cmdconn

            For Cnt = 0 To AL.Count - 1
                cmd.CommandText = AL.Item(Cnt)
                cmd.CommandType = CommandType.Text
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' cmd.CommandText still holds the failing statement here, because it is
                    ' replaced only at the start of the next pass.
                    Dim wstr As String = "Exception = " + ex.Message + "Query = " + cmd.CommandText
                    CreateLog(wstr, "DBTransactionAccess", "ExecuteNonQueryTDSMain_Transaction")
                End Try
            Next

            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If

            Return True
        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return False
        End Try
        cmd = Nothing
        Return ExecuteNonQueryTDSMain_Transaction
    End Function
    ''' <summary>
    ''' Same result rules as ExecuteScalar, against the login database: Nothing both for no rows and
    ''' for any failure.
    ''' </summary>
    Public Function ExecuteScalarMain(ByVal SqlStr As String, ByVal DatabaseName As String) As Object
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Dim objRet As Object = Nothing
        Try
            Dim vDbKey As String = DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            cmd.CommandText = SqlStr
            objRet = cmd.ExecuteScalar()

            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmd = Nothing


        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If

        End Try
        Return objRet
    End Function

    ''' <summary>
    ''' Inserts the entity into the login database through GetInsertQuery, with the same True/False
    ''' and logging rules as InsertQueryTDS.
    ''' </summary>
    Public Function InsertQueryTDSMain(ByVal ExcludeColumnName As ArrayList, ByVal objEntity As Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            GetInsertQuery(ExcludeColumnName, objEntity, cmd, TableName)
            cmd.ExecuteNonQuery()
            InsertQueryTDSMain = True
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmd = Nothing

        Catch ex As Exception
            Dim wstr As String = "Exception =" + ex.Message
            CreateLog(wstr, "DBTransactionAccess", "InsertQueryTDSMain")
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
        End Try
        Return InsertQueryTDSMain
    End Function

    ''' <summary>
    ''' Same as UpdateQueryTDS against the login database, except that failures are not logged.
    ''' </summary>
    Public Function UpdateQueryTDSMain(ByVal UpdateColumnName As String, ByVal ExcludeColumn As ArrayList, ByVal UpdateColumnDatatype As Integer, ByVal objEntity As Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            GetUpdateQuery(objEntity, cmd, TableName, UpdateColumnName, ExcludeColumn, UpdateColumnDatatype)
            cmd.ExecuteNonQuery()
            UpdateQueryTDSMain = True
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmd = Nothing
        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
        End Try
        Return UpdateQueryTDSMain
    End Function

    ''' <summary>
    ''' Same as GetDataTDS against the login database: one table per key, no Try, and Nothing for an
    ''' unhandled connection type.
    ''' </summary>
    Public Function GetDataTDSMain(ByVal sqlText As Hashtable, ByVal DatabaseName As String) As DataSet
        Dim Query As String = ""
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetLoginConnectionstr(DatabaseName)
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim ds As New DataSet
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                Dim da As New OleDb.OleDbDataAdapter(Query, strConnection)
                da.Fill(ds, item)
            Next
            GetDataTDSMain = ds
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Dim ds As New DataSet
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(Query, strConnection)
                da.Fill(ds, item)
            Next
            GetDataTDSMain = ds
        End If
        Return GetDataTDSMain
    End Function

    ''' <summary>
    ''' Runs one query into a new DataSet, where it lands under the adapter's default table name
    ''' "Table", and returns Nothing on any failure. The connection is handed to the adapter closed,
    ''' so Fill opens it and closes it again afterwards.
    ''' </summary>
    Public Function GetRecordTDSMain(ByVal sqlText As String, ByVal DatabaseName As String) As DataSet
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Dim dsObj As DataSet
        Try
            dsObj = New DataSet
            Dim da As New OleDbDataAdapter(sqlText, cmdconn)
            da.Fill(dsObj)
            Return dsObj
        Catch ex As Exception
            dsObj = Nothing
            Return dsObj
        End Try

        Return GetRecordTDSMain
    End Function

    ''' <summary>
    ''' Year-database counterpart of GetRecordTDSMain, with the same Nothing-on-failure rule.
    ''' </summary>
    Public Function GetRecordTDS(ByVal sqlText As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Dim dsObj As DataSet
        Try
            dsObj = New DataSet
            Dim da As New OleDbDataAdapter(sqlText, cmdconn)
            da.Fill(dsObj)
            Return dsObj
        Catch ex As Exception
            dsObj = Nothing
            Return dsObj
        End Try

        Return GetRecordTDS
    End Function

    ''' <summary>
    ''' OleDb binds parameters by position, not by name, so the name passed here is only a label.
    ''' The order in which parameters are added has to match the order of the @ placeholders in the
    ''' SQL text.
    ''' </summary>
    Public Shared Function AddParameter(ByVal PName As String, ByVal PValue As Object, ByVal PDBType As System.Data.OleDb.OleDbType) As OleDbParameter
        Return New OleDbParameter(PName, PDBType) With {.Value = PValue}
    End Function

    Public Shared Function GetInsertQuery(ByVal ExcludeColumnName As ArrayList, ByVal objEntity As Entity_BaseClass, ByRef cmd As OleDbCommand, ByVal TableName As String) As Boolean
        GetInsertQuery = True
        Dim stbInsert As New StringBuilder
        Dim stbValue As New StringBuilder

        stbInsert.Append("INSERT INTO " + TableName + " ( ")
        stbValue.Append("Values ( ")

        ' The entity is walked like a cursor: InitPos is called first, the body reads the current
        ' field, and MoveNext advances, the loop ending when MoveNext returns False. The body runs
        ' at least once, so the entity is expected to expose at least one field.
        objEntity.InitPos()
        Dim vFVal As Object
        Dim vCnt As Integer = 0
        Try
            Do
                ' A LongVarBinary field whose value is Nothing is left out entirely, with no
                ' column and no parameter, so the INSERT does not name that column.
                If objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.LongVarBinary And objEntity.CurrObjVal Is Nothing Then
                Else
                    ' Both lists are closed after the loop, so the last field is treated like
                    ' any other.
                    If CheckExcludeColumnName(objEntity.GetObjName, ExcludeColumnName) = True Then
                        ' Continue Do inside a Do ... Loop While jumps to the Loop While test, so
                        ' MoveNext still runs and the walk moves past the excluded field.
                        Continue Do
                    End If

                    ' vCnt only records whether a column has been written yet; the first column
                    ' goes in without a leading comma.
                    If vCnt = 0 Then
                        stbInsert.Append("[" & objEntity.GetObjName & "]  ")
                        stbValue.Append("@" & objEntity.GetObjName & "  ")
                        vCnt += 1
                    Else
                        stbInsert.Append(" , [" & objEntity.GetObjName & "]")
                        stbValue.Append(" , @" & objEntity.GetObjName)
                    End If

                    If objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.VarChar Or objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.LongVarChar Then
                        ' Text values that trim to nothing are sent as a single space instead of
                        ' an empty string. A Nothing value here throws on ToString, and the
                        ' builder then returns False.
                        If objEntity.CurrObjVal.ToString.Trim.Length = 0 Then
                            vFVal = " "
                        Else
                            vFVal = objEntity.CurrObjVal
                        End If
                    Else
                        vFVal = objEntity.CurrObjVal
                    End If

                    cmd.Parameters.Add(AddParameter("@" & objEntity.GetObjName, vFVal, objEntity.CurrObjOleDataType))
                End If

            Loop While objEntity.MoveNext
            stbInsert.Append(" ) ")
            stbValue.Append(" ) ")
            cmd.CommandType = CommandType.Text
            cmd.CommandText = stbInsert.ToString + " " + stbValue.ToString
            stbInsert = Nothing
            stbValue = Nothing
        Catch ex As Exception
            Return False
        End Try

        Return GetInsertQuery
    End Function

    Public Shared Function GetUpdateQuery_MultiColumn(ByVal objEntity As Entity_BaseClass, ByRef cmd As OleDbCommand, ByVal TableName As String, ByVal ExcludeColumnName As ArrayList, ByVal WhereCondStr As String) As Boolean
        GetUpdateQuery_MultiColumn = True

        Dim stb As New StringBuilder
        stb.Append("UPDATE " + TableName + " Set ")

        objEntity.InitPos()

        Dim vFVal As Object = Nothing
        Dim vCnt As Integer = 0

        Try
            Do
                If objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.LongVarBinary And objEntity.CurrObjVal Is Nothing Then
                Else
                    If CheckExcludeColumnName(objEntity.GetObjName, ExcludeColumnName) = True Then
                        Continue Do
                    End If
                    If vCnt = 0 Then
                        stb.Append("[" & objEntity.GetObjName & "] = @" & objEntity.GetObjName)
                        vCnt += 1
                    Else
                        stb.Append(" , [" & objEntity.GetObjName & "] = @" & objEntity.GetObjName)
                    End If

                    If objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.VarChar Or objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.LongVarChar Then
                        If objEntity.CurrObjVal.ToString.Trim.Length = 0 Then
                            vFVal = " "
                        Else
                            vFVal = objEntity.CurrObjVal
                        End If
                    Else
                        vFVal = objEntity.CurrObjVal
                    End If

                    cmd.Parameters.Add(AddParameter("@" & objEntity.GetObjName, vFVal, objEntity.CurrObjOleDataType))
                End If

            Loop While objEntity.MoveNext

            ' The condition is appended only after the walk, so every SET placeholder comes before
            ' it in both the SQL and the parameter list.
            stb.Append(" WHERE " + WhereCondStr + "")

            cmd.CommandType = CommandType.Text
            cmd.CommandText = stb.ToString
            stb = Nothing

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GetUpdateQuery(ByVal objEntity As Entity_BaseClass, ByRef cmd As OleDbCommand, ByVal TableName As String, ByVal UpdateColumnName As String, ByVal ExcludeColumnName As ArrayList, ByVal UpdateColumnDatatype As Integer) As Boolean
        GetUpdateQuery = True

        Dim stb As New StringBuilder
        stb.Append("UPDATE " + TableName + " Set ")

        objEntity.InitPos()

        Dim vWhere As Object = Nothing
        Dim vFVal As Object = Nothing
        Dim vCnt As Integer = 0

        Try
            Do
                ' Null LongVarBinary fields are skipped, so an update leaves such a column
                ' unchanged.
                If objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.LongVarBinary And objEntity.CurrObjVal Is Nothing Then

                Else
                    ' The key check runs before the exclusion check, so a key column that is also
                    ' listed in ExcludeColumnName still supplies the WHERE value.
                    If objEntity.GetObjName.ToString.ToLower.Trim = UpdateColumnName.Trim.ToLower Then
                        vWhere = objEntity.CurrObjVal
                    ElseIf CheckExcludeColumnName(objEntity.GetObjName, ExcludeColumnName) = True Then


                    Else

                        If vCnt = 0 Then
                            stb.Append("[" & objEntity.GetObjName & "] = @" & objEntity.GetObjName)
                            vCnt += 1
                        Else
                            stb.Append(" , [" & objEntity.GetObjName & "] = @" & objEntity.GetObjName)
                        End If

                        If objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.VarChar Or objEntity.CurrObjOleDataType = Data.OleDb.OleDbType.LongVarChar Then
                            If objEntity.CurrObjVal.ToString.Trim.Length = 0 Then
                                vFVal = " "
                            Else
                                vFVal = objEntity.CurrObjVal
                            End If
                        Else
                            vFVal = objEntity.CurrObjVal
                        End If

                        cmd.Parameters.Add(AddParameter("@" & objEntity.GetObjName, vFVal, objEntity.CurrObjOleDataType))
                    End If

                End If

            Loop While objEntity.MoveNext


            stb.Append(" WHERE [" + UpdateColumnName + "] = " + "@" + UpdateColumnName + "")
            ' UpdateColumnDatatype 0 binds the key as BigInt and 1 binds it as BSTR; only these
            ' two values are handled here.
            If UpdateColumnDatatype = 0 Then
                cmd.Parameters.Add(AddParameter("@" + UpdateColumnName + "", vWhere, Data.OleDb.OleDbType.BigInt))
            ElseIf UpdateColumnDatatype = 1 Then
                cmd.Parameters.Add(AddParameter("@" + UpdateColumnName + "", vWhere, Data.OleDb.OleDbType.BSTR))
            End If


            cmd.CommandType = CommandType.Text
            cmd.CommandText = stb.ToString
            stb = Nothing

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Trimmed, case-insensitive membership test: " ID " matches "id". An empty list returns False;
    ''' a Nothing list throws, and the builders' Try turns that into a False result.
    ''' </summary>
    Private Shared Function CheckExcludeColumnName(ByVal nName As String, ByVal ExcArr As ArrayList) As Boolean
        For Each Val As String In ExcArr
            If Val.Trim.ToLower = nName.Trim.ToLower Then
                Return True
            End If
        Next Val
        Return False
    End Function

    ''' <summary>
    ''' Returns the ColumnSize metadata of the first column the query would return, read with
    ''' CommandBehavior.SchemaOnly so that no rows are fetched. The Finally closes the reader and
    ''' the connection before the value leaves the method. On any failure the outer Catch swallows
    ''' the error and the function returns 0, the Integer default.
    ''' </summary>
    Public Function Get_ColumnSize_ExecuteScalar(ByVal strSql As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Try
            Dim ConSTR As New ConnectionSTR
            Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
            Dim cmd As New OleDbCommand
            Dim cmdconn As New OleDbConnection(strConnection)
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = strSql.ToString
            Dim reader As OleDbDataReader = Nothing
            Try
                reader = cmd.ExecuteReader(System.Data.CommandBehavior.SchemaOnly)
                Dim schemaTable As DataTable = reader.GetSchemaTable()
                ' Row 0 of the schema table describes the first result column; for a text column
                ' declared with width 50 this reads 50.
                Return schemaTable.Rows(0)("ColumnSize")
            Finally
                If reader IsNot Nothing Then
                    reader.Close()
                End If
                cmdconn.Close()
            End Try
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Tests whether a database file in the application's startup folder opens with a fixed OLE DB
    ''' connection string. Returns True on success and False if Open throws.
    ''' </summary>
    Public Function CheckConnectionMain(ByVal servername As String, ByVal dbname As String) As Boolean
        CheckConnectionMain = True
        Dim SConditions As String = "Provider=Microsoft.Jet.OLEDB.4.0;user id=admin;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Data Source=" + Application.StartupPath + "\" + dbname
        Dim cmdconn As New OleDbConnection(SConditions)
        Try
            cmdconn.Open()
            CheckConnectionMain = True
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmdconn = Nothing
        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmdconn = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the file name from the id, so TDSID "12" gives "Comp12.mdb", then tests whether that
    ''' year database opens through ConnectionSTR. Returns True on success and False if Open throws.
    ''' </summary>
    Public Function CheckConnectionComp(ByVal TDSID As String, ByVal FYear As Integer) As Boolean
        CheckConnectionComp = True
        Dim DatabaseName As String = "Comp" + TDSID + ".mdb"
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            cmdconn.Open()
            CheckConnectionComp = True
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmdconn = Nothing
        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            cmdconn = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists the table names of the year database as a single-table DataSet, reading the OLE DB
    ''' schema under MSAccess and running SHOW TABLES under MySQL. Errors are swallowed: if the
    ''' connection fails before the DataSet is created, Nothing is returned. Any other connection
    ''' type also returns Nothing.
    ''' </summary>
    Public Function GetAllTableNameInDSComp(ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim cmd As New OleDbCommand
            Dim Cmdconn As New OleDbConnection(strConnection)
            Dim ds As DataSet
            Try
                Cmdconn.Open()
                cmd.Connection = Cmdconn
                cmd.CommandType = CommandType.Text
                ds = New DataSet
                ' The restriction array is catalog, schema, table name and table type. Only the
                ' fourth is set, so only entries of type TABLE come back, which leaves out views
                ' and system tables.
                ds.Tables.Add(Cmdconn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"}))
                If Cmdconn.State = ConnectionState.Open Then
                    Cmdconn.Close()
                End If
                cmd = Nothing
                Cmdconn = Nothing
            Catch ex As Exception
                If Cmdconn.State = ConnectionState.Open Then
                    Cmdconn.Close()
                End If

            End Try
            Return ds
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
            Dim Cmdconn As New MySql.Data.MySqlClient.MySqlConnection(strConnection)
            Dim ds As DataSet
            Dim strSql As String
            Try
                Cmdconn.Open()
                cmd.Connection = Cmdconn
                cmd.CommandType = CommandType.Text
                ds = New DataSet
                ' Backticks inside the name are doubled so that it stays a single quoted
                ' identifier; for example a`b becomes `a``b`.
                strSql = "SHOW TABLES FROM `" + DatabaseName.Replace("`", "``") + "`"
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(strSql, Cmdconn)
                da.Fill(ds)
                If Cmdconn.State = ConnectionState.Open Then
                    Cmdconn.Close()
                End If
                cmd = Nothing
                Cmdconn = Nothing
            Catch ex As Exception
                If Cmdconn.State = ConnectionState.Open Then
                    Cmdconn.Close()
                End If

            End Try
            Return ds
        End If
    End Function

    ''' <summary>
    ''' Login-database twin of GetAllTableNameInDSComp, with the same branches and error handling.
    ''' </summary>
    Public Function GetAllTableNameInDSMain(ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetLoginConnectionstr(DatabaseName)
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim cmd As New OleDbCommand
            Dim Cmdconn As New OleDbConnection(strConnection)
            Dim ds As DataSet
            Try
                Cmdconn.Open()
                cmd.Connection = Cmdconn
                cmd.CommandType = CommandType.Text
                ds = New DataSet
                ds.Tables.Add(Cmdconn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"}))
                If Cmdconn.State = ConnectionState.Open Then
                    Cmdconn.Close()
                End If
                cmd = Nothing
                Cmdconn = Nothing
            Catch ex As Exception
                If Cmdconn.State = ConnectionState.Open Then
                    Cmdconn.Close()
                End If

            End Try
            Return ds
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
            Dim Cmdconn As New MySql.Data.MySqlClient.MySqlConnection(strConnection)
            Dim ds As DataSet
            Dim strSql As String
            Try
                Cmdconn.Open()
                cmd.Connection = Cmdconn
                cmd.CommandType = CommandType.Text
                ds = New DataSet
                strSql = "SHOW TABLES FROM `" + DatabaseName.Replace("`", "``") + "`"
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(strSql, Cmdconn)
                da.Fill(ds)
                If Cmdconn.State = ConnectionState.Open Then
                    Cmdconn.Close()
                End If
                cmd = Nothing
                Cmdconn = Nothing
            Catch ex As Exception
                If Cmdconn.State = ConnectionState.Open Then
                    Cmdconn.Close()
                End If

            End Try
            Return ds
        End If
    End Function

    ''' <summary>
    ''' Runs each statement on one shared connection and command. An empty list runs nothing and
    ''' returns True, and a failure to open the connection returns False.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_All(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            ' Each statement runs on its own. A failing one is logged with its text and skipped,
            ' and False is returned once the rest have run.
            Dim AllDone As Boolean = True
            For Cnt = 0 To AL.Count - 1
                cmd.CommandText = AL.Item(Cnt)
                cmd.CommandType = CommandType.Text
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' Logging reads cmd.CommandText, which still holds the failing statement
                    ' because it is replaced only at the start of the next pass.
                    Dim wstr As String = "Exception = " + ex.Message + "Query = " + cmd.CommandText
                    CreateLog(wstr, "DBTransactionAccess", "ExecuteNonQueryTDS_All")
                    AllDone = False
                End Try
            Next
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return AllDone
        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return False
        End Try
        cmd = Nothing
        Return ExecuteNonQueryTDS_All
    End Function

    ''' <summary>
    ''' Fills one table per dictionary entry, named by its key. A query that throws is skipped
    ''' silently, so its table may be missing or only partly filled. Under MSAccess one connection
    ''' is opened up front and shared by every Fill; because it is already open, Fill leaves it
    ''' open, and it is closed explicitly after the loop.
    ''' </summary>
    Public Function GetDataTDSAB(ByVal sqlText As Dictionary(Of String, String), ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim Query As String = ""
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim ds As DataSet = New DataSet
            Dim da As OleDb.OleDbDataAdapter
            Dim cmd As OleDbCommand = New OleDbCommand
            cmd.Connection = New OleDbConnection(strConnection)

            If cmd.Connection.State = ConnectionState.Closed Then
                cmd.Connection.Open()
            End If
            da = New OleDbDataAdapter
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                cmd.CommandText = Query
                ' The same command object is reused on every pass, so only its text changes
                ' between queries.
                da.SelectCommand = cmd
                Try
                    da.Fill(ds, item)
                Catch ex As Exception
                End Try
            Next
            If cmd.Connection.State = ConnectionState.Open Then
                cmd.Connection.Close()
            End If
            GetDataTDSAB = ds

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            ' This branch gives each adapter the connection string, so every query opens and
            ' closes its own connection.
            Dim ds As New DataSet
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(Query, strConnection)
                Try
                    da.Fill(ds, item)
                Catch ex As Exception

                End Try

            Next
            GetDataTDSAB = ds
        End If
        Return GetDataTDSAB
    End Function

    ''' <summary>
    ''' Same as GetDataTDSAB: one table per key, failures skipped silently, a shared open connection
    ''' under MSAccess and a connection per query under MySQL.
    ''' </summary>
    Public Function GetDataTDSAll(ByVal sqlText As Dictionary(Of String, String), ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim Query As String = ""
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim ds As DataSet = New DataSet
            Dim da As OleDb.OleDbDataAdapter
            Dim cmd As OleDbCommand = New OleDbCommand
            cmd.Connection = New OleDbConnection(strConnection)

            If cmd.Connection.State = ConnectionState.Closed Then
                cmd.Connection.Open()
            End If
            da = New OleDbDataAdapter
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                cmd.CommandText = Query
                da.SelectCommand = cmd
                Try
                    da.Fill(ds, item)
                Catch ex As Exception
                End Try
            Next
            If cmd.Connection.State = ConnectionState.Open Then
                cmd.Connection.Close()
            End If
            GetDataTDSAll = ds
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Dim ds As New DataSet
            For Each item As String In sqlText.Keys
                Query = sqlText.Item(item)
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(Query, strConnection)
                Try
                    da.Fill(ds, item)
                Catch ex As Exception

                End Try

            Next
            GetDataTDSAll = ds
        End If
        Return GetDataTDSAll
    End Function

    ''' <summary>
    ''' Same statement-by-statement behaviour as ExecuteNonQueryTDS_All, with failures logged under
    ''' its own method name.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_MultipleNew(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim ConSTR As New ConnectionSTR
        Dim strConnection As String = ConSTR.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New OleDbCommand
        Dim cmdconn As New OleDbConnection(strConnection)
        Try
            Dim vDbKey As String = FYear.ToString + DatabaseName.ToLower.Replace("comp", "").Replace(".mdb", "")
            If cmdconn.State = ConnectionState.Closed Then
                cmdconn.Open()
            End If
            cmd.Connection = cmdconn
            ' Each statement runs on its own. A failing one is logged with its text and skipped,
            ' and False is returned once the rest have run.
            Dim AllDone As Boolean = True
            For Cnt = 0 To AL.Count - 1
                cmd.CommandText = AL.Item(Cnt)
                cmd.CommandType = CommandType.Text
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    Dim wstr As String = "Exception = " + ex.Message + "Query = " + cmd.CommandText
                    CreateLog(wstr, "DBTransactionAccess", "ExecuteNonQueryTDS_MultipleNew")
                    AllDone = False
                End Try
            Next
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return AllDone
        Catch ex As Exception
            If cmdconn.State = ConnectionState.Open Then
                cmdconn.Close()
            End If
            Return False
        End Try
        cmd = Nothing
        Return ExecuteNonQueryTDS_MultipleNew
    End Function

End Class
