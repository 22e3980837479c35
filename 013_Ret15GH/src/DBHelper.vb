' Puts either a Jet OLE DB database file or a MySQL server behind one set of methods. The integer
' passed to the constructor picks the provider: 0 means Jet, and any other value means MySQL. A
' caller opens a connection, which also begins a transaction, runs queries and statements that all
' join that transaction, and then calls CloseConnection to commit or roll back. Excel workbooks
' are read through the same OLE DB connection field, with no transaction. Each call replaces the
' shared command and adapter fields, so one instance serves one open connection at a time.
Imports MySql.Data.MySqlClient
Public Class DBHelper
    ''' <summary>
    ''' Every method branches on this value: 0 takes the OLE DB path and anything else takes the
    ''' MySQL path. The constructor overwrites the default.
    ''' </summary>
    Private DatabaseType As Integer = 0
    ''' <summary>
    ''' The database path and the Excel path share these OLE DB fields, so opening one replaces the
    ''' other's connection and transaction.
    ''' </summary>
    Private connoledb As System.Data.OleDb.OleDbConnection
    Private comoledb As System.Data.OleDb.OleDbCommand
    Private dadapteroledb As System.Data.OleDb.OleDbDataAdapter
    Private transoledb As System.Data.OleDb.OleDbTransaction

    Private connmysql As MySqlConnection
    Private commmysql As MySqlCommand
    Private dadaptermysql As MySqlDataAdapter
    Private transmysql As MySqlTransaction


    Private datapath As String
    Private DatabaseID As Integer
    Public Sub New(ByVal dbType As Integer, ByVal dbID As Integer)
        DatabaseType = dbType
        DatabaseID = dbID

    End Sub
    ''' <summary>
    ''' In Jet mode DBName is a file name resolved against the startup folder, so "data.mdb" with
    ''' the folder C:\App gives Data Source=C:\App\data.mdb and also sets datapath. In MySQL mode
    ''' DBName becomes the Database value, and ServerName and Port are read from outside this class.
    ''' </summary>
    Public Function ConnectionString(ByVal DBName As String) As String
        Dim connStr As String = ""
        If DatabaseType = 0 Then

            datapath = Application.StartupPath & "\" & DBName
            connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Data Source=" & datapath & ""
        Else

            connStr = ""
            connStr = "Server=" & ServerName & ";Port=" & Port & ";Database=" & DBName & "; UID=root;Password=YOUR_DB_PASSWORD;"

        End If
        Return connStr
    End Function
    ''' <summary>
    ''' The transaction starts as soon as the connection opens, so every later command joins it and
    ''' nothing is kept until CloseConnection(True).
    ''' </summary>
    Public Sub OpenConnection(ByVal DBName As String)
        If DatabaseType = 0 Then
            connoledb = New System.Data.OleDb.OleDbConnection(ConnectionString(DBName))
            connoledb.Open()
            transoledb = connoledb.BeginTransaction
        Else
            connmysql = New MySqlConnection(ConnectionString(DBName))
            connmysql.Open()
            transmysql = connmysql.BeginTransaction

        End If
    End Sub
    ''' <summary>
    ''' Needs OpenConnection to have run first, because it reads the State of the connection field.
    ''' If that connection is not open, it skips both commit and rollback.
    ''' </summary>
    Public Sub CloseConnection(ByVal IsSuccess As Boolean)
        If DatabaseType = 0 Then
            If connoledb.State = ConnectionState.Open Then
                If IsSuccess Then
                    transoledb.Commit()
                Else
                    transoledb.Rollback()
                End If
                connoledb.Close()
            End If
        Else
            If connmysql.State = ConnectionState.Open Then
                If IsSuccess Then
                    transmysql.Commit()
                Else
                    transmysql.Rollback()
                End If
                connmysql.Close()
            End If

        End If
    End Sub
    Public Sub OpenExcelConn(ByVal ExcelPath As String)

        ' The workbook path is wrapped in single quotes so paths with spaces work. IMEX=1 makes
        ' Jet read columns with mixed types as text.
        connoledb = New System.Data.OleDb.OleDbConnection("provider=Microsoft.Jet.OLEDB.4.0;data source='" & ExcelPath & "';Extended Properties=""Excel 8.0;IMEX=1;""")
        connoledb.Open()
        ' Clearing the transaction makes GetDataFromExcel run its commands outside any transaction
        ' and makes CloseExcelConn skip commit and rollback.
        transoledb = Nothing

    End Sub
    Public Sub CloseExcelConn(ByVal IsSuccess As Boolean)
        If connoledb.State = ConnectionState.Open Then
            If transoledb IsNot Nothing Then
                If IsSuccess Then
                    transoledb.Commit()
                Else
                    transoledb.Rollback()
                End If
            End If
            connoledb.Close()
        End If
    End Sub

    ''' <summary>
    ''' Errors are passed to CreateLog and swallowed. If the command setup fails, the result is
    ''' Nothing; if Fill fails, the DataSet already created is returned empty or partly filled.
    ''' </summary>
    Public Function GetDataFromExcel(ByVal sql As String) As System.Data.DataSet
        Dim dst As System.Data.DataSet = Nothing
        Try
            comoledb = New System.Data.OleDb.OleDbCommand
            comoledb.Connection = connoledb
            comoledb.Transaction = transoledb
            comoledb.CommandType = CommandType.Text
            comoledb.CommandText = sql
            dadapteroledb = New System.Data.OleDb.OleDbDataAdapter(comoledb)
            dst = New System.Data.DataSet
            dadapteroledb.Fill(dst)

        Catch ex As Exception
            CreateLog(ex, "DBhelper", "GetDataFromExcel")
        End Try

        Return dst
    End Function
    ''' <summary>
    ''' Uses the same error handling as GetDataFromExcel: a failure before the DataSet exists
    ''' returns Nothing, and a failing Fill returns the empty or partial DataSet.
    ''' </summary>
    Public Function GetDataSet(ByVal sql As String) As System.Data.DataSet
        Dim dst As System.Data.DataSet = Nothing
        Try
            If DatabaseType = 0 Then
                comoledb = New System.Data.OleDb.OleDbCommand
                comoledb.Connection = connoledb
                comoledb.Transaction = transoledb
                comoledb.CommandType = CommandType.Text
                comoledb.CommandText = sql
                dadapteroledb = New System.Data.OleDb.OleDbDataAdapter(comoledb)
                dst = New System.Data.DataSet
                dadapteroledb.Fill(dst)
                ' The adapter's SelectCommand is the same object as comoledb, so this also blanks
                ' the shared command's text.
                dadapteroledb.SelectCommand.CommandText = ""
            Else
                commmysql = New MySqlCommand
                commmysql.Connection = connmysql
                commmysql.Transaction = transmysql
                commmysql.CommandType = CommandType.Text
                commmysql.CommandText = sql
                dadaptermysql = New MySqlDataAdapter(commmysql)
                dst = New System.Data.DataSet
                dadaptermysql.Fill(dst)
            End If
        Catch ex As Exception
            CreateLog(ex, "DBhelper", "GetDataSet")
        End Try
        Return dst
    End Function

    ''' <summary>
    ''' Has no Try block, so failures reach the caller, which can then call CloseConnection(False)
    ''' to roll back. Returns the number of rows the provider reports as affected.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sql As String) As Integer
        Dim b As Integer = 0

        If DatabaseType = 0 Then
            comoledb = New System.Data.OleDb.OleDbCommand
            comoledb.Connection = connoledb
            comoledb.Transaction = transoledb
            comoledb.CommandType = CommandType.Text
            comoledb.CommandText = sql
            b = comoledb.ExecuteNonQuery
        Else
            commmysql = New MySqlCommand
            commmysql.Connection = connmysql
            commmysql.Transaction = transmysql
            commmysql.CommandType = CommandType.Text
            commmysql.CommandText = sql
            b = commmysql.ExecuteNonQuery
        End If
        Return b
    End Function
    Public Function GetDBTables() As System.Data.DataSet
        Dim dst As System.Data.DataSet = Nothing
        Try
            If DatabaseType = 0 Then
                comoledb = New System.Data.OleDb.OleDbCommand
                comoledb.Connection = connoledb
                comoledb.Transaction = transoledb
                comoledb.CommandType = CommandType.Text
                dadapteroledb = New System.Data.OleDb.OleDbDataAdapter(comoledb)
                dst = New System.Data.DataSet
                ' The restriction array is ordered catalog, schema, table name, table type, so
                ' only the type is filtered. "TABLE" leaves out views and system tables.
                dst.Tables.Add(connoledb.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, _
                    New Object() {Nothing, Nothing, Nothing, "TABLE"}))
            Else
                commmysql = New MySqlCommand
                commmysql.Connection = connmysql
                commmysql.Transaction = transmysql
                commmysql.CommandType = CommandType.Text
                ' The schema name is fixed here, so the list comes from that database whatever
                ' DBName was used to open the connection.
                commmysql.CommandText = "SHOW TABLES FROM TDSREVISEDMAIN"
                dadaptermysql = New MySqlDataAdapter(commmysql)
                dst = New System.Data.DataSet
                dadaptermysql.Fill(dst)
            End If
        Catch ex As Exception
            CreateLog(ex, "DBHelper", "GetDBTables")
        End Try
        Return dst
    End Function

End Class
