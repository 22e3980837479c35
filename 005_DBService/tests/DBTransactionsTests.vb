' Jobs of DBService.DBTransactions against the MariaDB on this machine. A calling program registers
' each database under a name (SetGlobalConnection); CreateConnection builds its string from a table
' that is not in the repository, so the tests register plain connection strings.
Public Class DBTransactionsTests
    ''' <summary>
    ''' The prefix names no database; Run appends Database= only when it is given one.
    ''' </summary>
    Private Const Server As String = "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;"
    ''' <summary>
    ''' Gate and Ready are shared across instances, so the setup runs once even though every test
    ''' builds a new instance.
    ''' </summary>
    Private Shared ReadOnly Gate As New Object
    Private Shared Ready As Boolean
    ''' <summary>
    ''' Each test has its own DBTransactions, but registered names are shared: one test reads
    ''' T005Main through a fresh instance.
    ''' </summary>
    Private ReadOnly trans As New DBTransactions

    Public Sub New()
        SyncLock Gate
            If Not Ready Then
                Run("", "CREATE DATABASE IF NOT EXISTS dbsvc_t005", "CREATE DATABASE IF NOT EXISTS dbsvc_t005b")
                ' The table is rebuilt with pen 3, ink 7 and pad 9. The other tests add rows whose
                ' names start with nq or tx, or the name cap.
                Run("dbsvc_t005", "DROP TABLE IF EXISTS items", "CREATE TABLE items (name varchar(40), qty int)",
                    "INSERT INTO items VALUES ('pen', 3), ('ink', 7), ('pad', 9)",
                    "DROP PROCEDURE IF EXISTS add_item", "CREATE PROCEDURE add_item() INSERT INTO items VALUES ('cap', 1)")
                Assert.True(trans.SetGlobalConnection(Server & "Database=dbsvc_t005;", "T005Main"))
                Ready = True
            End If
        End SyncLock
    End Sub

    Private Shared Sub Run(ByVal database As String, ByVal ParamArray statements As String())
        ' An empty database name gives a server-level connection, which CREATE DATABASE needs.
        Using conn As New MySqlConnection(Server & If(database = "", "", "Database=" & database & ";"))
            conn.Open()
            For Each sql As String In statements
                Using cmd As New MySqlCommand(sql, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Shared Function Request(ByVal sql As String, ByVal ParamArray parameters As DataParameter()) As DataRequest
        Dim r As New DataRequest
        r.Command = sql
        r.CommandType = CommandType.Text
        r.Parameters.AddRange(parameters)
        Return r
    End Function

    Private Shared Function Param(ByVal name As String, ByVal type As DbType, ByVal value As Object) As DataParameter
        Dim p As New DataParameter
        p.Name = name
        p.Type = type
        ' A size of 40 matches the varchar(40) name column.
        p.Size = 40
        p.Value = value
        Return p
    End Function

    <Fact>
    Public Sub RegisteredNameIgnoresCaseAndKeepsItsFirstConnection()
        ' Registering the same name in other letter case still returns True, yet the query below
        ' goes to dbsvc_t005, the first registration.
        Assert.True(trans.SetGlobalConnection(Server & "Database=dbsvc_t005b;", "t005main"))
        Dim ds As DataSet = New DBTransactions().GetDataset(Request("SELECT DATABASE()"), "t005MAIN")
        Assert.Equal("dbsvc_t005", ds.Tables(0).Rows(0)(0))
        Assert.Null(trans.GetDataset(Request("SELECT 1"), "NoSuchName"))
    End Sub

    <Fact>
    Public Sub GetDataAndGetDatasetBindTypedParameters()
        ' Only ink (7) is above 5 and below 10 once pad is excluded.
        Dim ds As DataSet = trans.GetData(Request("SELECT name FROM items WHERE qty > @q AND qty < 10 AND name <> @n", Param("@q", DbType.Int32, 5), Param("@n", DbType.String, "pad")), "T005Main")
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        Assert.Equal("ink", ds.Tables(0).Rows(0)(0))
        ds = trans.GetDataset(Request("SELECT COUNT(*) FROM items WHERE qty < @q", Param("@q", DbType.Decimal, 8.5D)), "T005Main")
        ' At least pen 3 and ink 7 are below 8.5; cap 1 may also be present, so the count is a
        ' lower bound.
        Assert.True(CInt(ds.Tables(0).Rows(0)(0)) >= 2)
    End Sub

    <Fact>
    Public Sub ExecuteNonQueryCountsRowsAndAFailedCommandGivesZero()
        Run("dbsvc_t005", "DELETE FROM items WHERE name LIKE 'nq%'", "INSERT INTO items VALUES ('nq1', 50), ('nq2', 50)")
        Dim r As DataRequest = Request("UPDATE items SET qty = qty + 1 WHERE qty >= @q", Param("@q", DbType.Int32, 50))
        ' Both nq rows have qty 50 and both are updated; the second call runs on 51 and still
        ' matches both.
        Assert.Equal(2S, trans.ExecuteNonQuery(r, "T005Main"))
        Assert.Equal(2S, trans.ExecuteNonQuerySpecial(r, "T005Main"))
        ' ExecuteNonQuerySpecial leaves the request's IsSpecial flag False.
        Assert.False(r.IsSpecial)
        ' A failing command returns 0 from both calls rather than throwing.
        Assert.Equal(0S, trans.ExecuteNonQuery(Request("UPDATE no_such_table SET x = 1"), "T005Main"))
        Assert.Equal(0S, trans.ExecuteNonQuerySpecial(Request("UPDATE no_such_table SET x = 1"), "T005Main"))
    End Sub

    <Fact>
    Public Sub TransactionalExecuteNonQueryStoresItsRows()
        Run("dbsvc_t005", "DELETE FROM items WHERE name LIKE 'tx%'")
        Dim r As DataRequest = Request("INSERT INTO items VALUES ('tx1', 20)")
        r.Transactional = True
        Assert.Equal(1S, trans.ExecuteNonQuery(r, "T005Main"))
        r.Command = "INSERT INTO items VALUES ('tx2', 20)"
        Assert.Equal(1S, trans.ExecuteNonQuerySpecial(r, "T005Main"))
        ' Both inserts made on the transactional path must be stored once the calls return.
        Assert.Equal(2L, Convert.ToInt64(trans.ExecuteScalar(Request("SELECT COUNT(*) FROM items WHERE name LIKE 'tx%'"), "T005Main")))
    End Sub

    <Fact>
    Public Sub ReSetGlobalConnectionPointsTheNameAtTheNewDatabase()
        Assert.True(trans.SetGlobalConnection(Server & "Database=dbsvc_t005;", "T005Reset"))
        ' The registered name, matched without regard to case, now answers from dbsvc_t005b.
        Assert.True(trans.ReSetGlobalConnection("t005reset", New Data.SqlClient.SqlConnection("Server=127.0.0.1;UID=root;Password=YOUR_DB_PASSWORD;Database=dbsvc_t005b;")))
        Assert.Equal("dbsvc_t005b", trans.ExecuteScalar(Request("SELECT DATABASE()"), "T005Reset"))
    End Sub

    <Fact>
    Public Sub ExecuteProcedureRunsTheNamedProcedure()
        Run("dbsvc_t005", "DELETE FROM items WHERE name = 'cap'")
        ' Running the procedure reports one affected row; an unknown procedure gives 0.
        Assert.Equal(1S, trans.ExecuteProcedure("add_item", "T005Main"))
        Assert.Equal(1L, Convert.ToInt64(trans.ExecuteScalar(Request("SELECT COUNT(*) FROM items WHERE name = 'cap'"), "T005Main")))
        Assert.Equal(0S, trans.ExecuteProcedure("no_such_procedure", "T005Main"))
    End Sub

    <Fact>
    Public Sub ExecuteScalarGivesTheValueNothingOrZero()
        Assert.Equal("pen", trans.ExecuteScalar(Request("SELECT name FROM items WHERE qty = @q", Param("@q", DbType.Int32, 3)), "T005Main"))
        ' A query that matches no row gives Nothing.
        Assert.Null(trans.ExecuteScalar(Request("SELECT name FROM items WHERE qty = -1"), "T005Main"))
        ' An unregistered name: Nothing when errors are shown, 0 when not.
        Assert.Null(trans.ExecuteScalar(Request("SELECT 1"), "NoSuchName"))
        Assert.Equal(0, trans.ExecuteScalar(Request("SELECT 1"), "NoSuchName", False))
    End Sub
End Class
