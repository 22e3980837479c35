' Test setup: the MariaDB database the tests use, and the folder the server reads its files from.
' The server's host registers each database name with DBService (CreateConnection's string parts are
' not in the repository), so the tests register plain connection strings under the names the code uses.
Public Module Db
    Public Const Name As String = "rcombo_t023"
    Private Const Server As String = "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;"

    Public ReadOnly Property StartupFile(ByVal fileName As String) As String
        Get
            Return Path.Combine(System.Windows.Forms.Application.StartupPath, fileName)
        End Get
    End Property

    Public Sub Register(ByVal registeredName As String)
        Run("", "CREATE DATABASE IF NOT EXISTS " & Name)
        Assert.True(New DBService.DBTransactions().SetGlobalConnection(Server & "Database=" & Name & ";", registeredName))
    End Sub

    Public Sub Run(ByVal database As String, ByVal ParamArray statements As String())
        Using conn As New MySqlConnection(Server & If(database = "", "", "Database=" & database & ";"))
            conn.Open()
            For Each sql As String In statements
                Using cmd As New MySqlCommand(sql, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub
End Module
