' Database helpers of the 007, 012 and 002 tests. A company database is made the way the suite
' makes one: 010_ImportSingleUser's schema code (Module1.CreateTableforTdsmain, then
' UpdateTableNew), reached by reflection as 004's tests do (the module is internal to the program).
Public Module Company
    Public Sub MakeCompanyDatabase(ByVal database As String, ByVal year As Integer)
        Dim module1 As Type = Reflection.Assembly.Load("ImportSingleUser").GetTypes().First(Function(t) t.Name = "Module1")
        Const any As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Run("", "DROP DATABASE IF EXISTS " & database, "CREATE DATABASE " & database, "CREATE DATABASE IF NOT EXISTS TdsMain")
        module1.GetField("Glb_TDSType", any).SetValue(Nothing, "MULTIUSER")
        module1.GetField("Glb_Portno", any).SetValue(Nothing, "3306")
        module1.GetMethod("CreateTableforTdsmain", any).Invoke(Nothing, New Object() {database, year})
        module1.GetMethod("UpdateTableNew", any).Invoke(Nothing, New Object() {database, year})
    End Sub

    ' A table with one column a field of the row class, in the class's own order and names (for
    ' TdsMain's mstCompany, which 019's server setup makes).
    Public Function TableFor(ByVal row As Entity_BaseClass, ByVal name As String) As String
        Dim columns As New List(Of String)
        row.InitPos()
        Do
            Dim type As OleDb.OleDbType = row.CurrObjOleDataType()
            Dim text As Boolean = type = OleDb.OleDbType.VarChar OrElse type = OleDb.OleDbType.VarWChar OrElse type = OleDb.OleDbType.WChar OrElse type = OleDb.OleDbType.BSTR OrElse TypeOf row.CurrObjVal() Is String
            columns.Add(If(row.GetObjName() = "Dec", "Decc", row.GetObjName()) & If(text, " varchar(255) NOT NULL default ''", " double NOT NULL default 0"))
        Loop While row.MoveNext() AndAlso row.GetObjName() <> ""
        Return "CREATE TABLE " & name & " (" & String.Join(", ", columns) & ")"
    End Function

    Public Sub Run(ByVal database As String, ByVal ParamArray statements As String())
        Using conn As New MySqlConnection("Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;" & If(database = "", "", "Database=" & database & ";"))
            conn.Open()
            For Each sql As String In statements
                Using cmd As New MySqlCommand(sql, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function Scalar(ByVal database As String, ByVal sql As String, ByVal ParamArray values As Object()) As Object
        Using conn As New MySqlConnection("Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;Database=" & database)
            conn.Open()
            Using cmd As New MySqlCommand(sql, conn)
                For i As Integer = 0 To values.Length - 1 : cmd.Parameters.AddWithValue("@" & i, values(i)) : Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ' A table that 007 ships as a script (Schema/*.sql).
    Public Function Schema(ByVal name As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", name & ".sql"))
    End Function
End Module
