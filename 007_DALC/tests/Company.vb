' Database helpers of the 007, 012 and 002 tests, and their local SMTP relay. A company database
' is made the way the suite makes one: 010_ImportSingleUser's schema code (Module1.CreateTableforTdsmain, then
' UpdateTableNew), reached by reflection as 004's tests do (the module is internal to the program),
' after TdsMain made with 019's server setup.
Public Module Company
    Private ReadOnly Import As Type = Reflection.Assembly.Load("ImportSingleUser").GetTypes().First(Function(t) t.Name = "Module1")
    Private Const any As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic

    ' MyISAM tables unless myISAM is False, as 010 makes them for a server whose tdsmain is InnoDB.
    Public Sub MakeCompanyDatabase(ByVal database As String, ByVal year As Integer, Optional ByVal myISAM As Boolean = True)
        Run("", "DROP DATABASE IF EXISTS " & database, "CREATE DATABASE " & database)
        MakeTdsMain()
        Import.GetField("Glb_TDSType", any).SetValue(Nothing, "MULTIUSER")
        Import.GetField("Glb_Portno", any).SetValue(Nothing, "3306")
        Import.GetField("Glb_IsMyISAM", any).SetValue(Nothing, myISAM)
        Import.GetMethod("CreateTableforTdsmain", any).Invoke(Nothing, New Object() {database, year})
        UpgradeCompanyDatabase(database, year)
    End Sub

    ' The upgrade that every start of the suite runs on a company database.
    Public Sub UpgradeCompanyDatabase(ByVal database As String, ByVal year As Integer)
        Import.GetMethod("UpdateTableNew", any).Invoke(Nothing, New Object() {database, year})
    End Sub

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

    ' TdsMain as the server makes it when it starts: 019_GalroDor's setup (CheckTDSMain makes the
    ' database with its reference rows when it is absent, then CreateTables with createTDSXML; a
    ' table already there stays as it is). Module1 is internal to the program: reached by name.
    Public Sub MakeTdsMain()
        Dim server As Type = GetType(GalroDor.Form1).Assembly.GetType("GalroDor.Module1")
        server.GetField("Glb_SQLPortNo", any).SetValue(Nothing, server.GetMethod("Getportno", any).Invoke(Nothing, Nothing))
        server.GetField("Glb_IsMyISAM", any).SetValue(Nothing, True)
        Dim setup As New GalroDor.clsDALC.Database_Setup
        Assert.True(setup.CheckTDSMain("tdsmain", "", ""))
        setup.CreateTables(CStr(server.GetMethod("createTDSXML", any).Invoke(Nothing, Nothing)), "tdsmain")
    End Sub

    ' A table that 007 ships as a script (Schema/*.sql).
    Public Function Schema(ByVal name As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", name & ".sql"))
    End Function

    ' A local SMTP relay stand-in: takes one message and returns its text.
    Public Function ServeOneMail(ByVal listener As Net.Sockets.TcpListener) As String
        Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient(), stream As Net.Sockets.NetworkStream = client.GetStream()
            Dim reader As New IO.StreamReader(stream), writer As New IO.StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
            Dim data As New Text.StringBuilder
            writer.WriteLine("220 localhost")
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                If line.StartsWith("DATA") Then
                    writer.WriteLine("354 go on")
                    Do
                        line = reader.ReadLine()
                        If line Is Nothing OrElse line = "." Then Exit Do
                        data.AppendLine(line)
                    Loop
                    writer.WriteLine("250 queued")
                ElseIf line.StartsWith("QUIT") Then
                    writer.WriteLine("221 bye")
                    Exit Do
                Else
                    writer.WriteLine("250 ok")
                End If
            Loop
            Return data.ToString
        End Using
    End Function
End Module
