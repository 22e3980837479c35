' Makes sure a named MySQL database exists, creating and seeding it when it is missing.
' CheckTDSMain first probes the target database through CheckCompanyDatabase, which treats a
' successful connection as proof that the database exists. If that fails, it probes the "mySql"
' database to tell a reachable server from an unreachable one, and only then calls CreateDB.
' CreateDB issues CREATE DATABASE, checks again, and then builds tables and inserts seed rows.
' Failures come back as False, and some also show a message box.
Imports MySql.Data.MySqlClient

Partial Public Class clsDALC
    Partial Public Class Database_Setup
        Dim strSQL As String
        ''' <summary>
        ''' A blank or whitespace-only ServerName takes the local branch, which relies on the
        ''' "localhost" default of CheckCompanyDatabase. ClientName is never read. The result is
        ''' True when the database already exists or is created, and False on any exception.
        ''' </summary>
        Public Function CheckTDSMain(ByVal DatabaseName As String, Optional ByVal ClientName As String = "", Optional ByVal ServerName As String = "") As Boolean
            Try
                If ServerName.Trim.Length <= 0 Then
                    If Not CheckCompanyDatabase(DatabaseName) Then
                        ' Creation is attempted only when the server answers for its "mySql"
                        ' database; otherwise the server is reported as unreachable.
                        If CheckCompanyDatabase("mySql") Then
                            If Not (CreateDB(DatabaseName)) Then
                                Return False
                            End If
                            Return True
                        Else
                            MsgBox("MySql not installed.", MsgBoxStyle.Critical, "TDS")
                            Return False
                        End If
                    Else
                        Return True
                    End If
                Else
                    If Not CheckCompanyDatabase(DatabaseName, ServerName) Then
                        If CheckCompanyDatabase("mySql", ServerName) Then
                            If Not (CreateDB(DatabaseName, ServerName)) Then
                                Return False
                            End If
                            Return True
                        Else
                            MsgBox("Cannot Connect To MySql on " & ServerName, MsgBoxStyle.Critical, "TDS")
                            Return False
                        End If
                    Else
                        Return True
                    End If
                End If
            Catch
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Returns False without doing anything if the "mySql" connection does not exist or cannot
        ''' be opened. If the transaction cannot begin, it closes the connection and then returns
        ''' False.
        ''' </summary>
        Public Function CreateDB(ByVal databasename As String, Optional ByVal servername As String = "localhost") As Boolean
            Dim cmd As MySqlCommand
            Dim blnCreate As Boolean = False
            Dim con As New ConClass("mySql")
            If con.IsConnectionExist Then
                If con.Open() = True Then
                    If con.BeginTransaction() Then
                        Try
                            ' When the database already exists, this returns True without creating
                            ' tables or inserting seed data.
                            If CheckCompanyDatabase(databasename, servername) = False Then
                                ' Backticks in the name are doubled so it stays inside the quoted
                                ' identifier; for example, a`b becomes `a``b`.
                                Dim strCreateSql As String = "CREATE DATABASE IF NOT EXISTS `" & databasename.Replace("`", "``") & "`;"
                                cmd = New MySqlCommand
                                cmd.CommandText = strCreateSql
                                cmd.CommandType = CommandType.Text
                                ' blnCreate records the affected-row count, but success is decided
                                ' by the existence check that follows.
                                If con.ExecuteNonQuery(cmd) > 0 Then
                                    blnCreate = True
                                Else
                                    blnCreate = False
                                End If
                                If CheckCompanyDatabase(databasename, servername) = False Then
                                    MsgBox("Error Occoured in Database Creation", MsgBoxStyle.Critical, "TDS")
                                    Return False
                                End If
                                ' Tables are defined by Config\TDSMainTable.xml under the startup
                                ' folder, then seeded with ministry, state code, bank name and
                                ' bank state rows in that order.
                                CreateTables(Application.StartupPath & "\Config\TDSMainTable.xml", databasename)

                                ' Insertion Of Ministry
                                InsertMinistry(DatabaseNameTDS)

                                'Insertion Of State Codes
                                InsertStatements(GetStateCode, databasename)

                                'Insertion Of Bank Names
                                InsertStatements(GetBankName, databasename)

                                'Insertion Of Bank State
                                InsertStatements(GetBankState, databasename)


                                Return True
                            Else
                                Return True
                            End If
                        Catch ex As Exception
                            ' After the rollback, control falls through to the final Return False.
                            ' The Finally block closes the connection on every exit from the Try,
                            ' returns included.
                            con.RollBack()
                        Finally
                            con.Close()
                        End Try
                    Else
                        con.Close()
                    End If
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' Existence is judged by whether a root connection to DatabaseName on ServerName succeeds;
        ''' any exception yields False.
        ''' </summary>
        Public Function CheckCompanyDatabase(ByVal DatabaseName As String, Optional ByVal ServerName As String = "localhost") As Boolean
            Dim blnCheck As Boolean = False
            Try
                If Not CheckCompany("root", "YOUR_DB_PASSWORD", ServerName, DatabaseName) Then
                    Return False
                End If
                Return True
            Catch
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Returns True only when ConClass.CreateConnection reports success; a False result or an
        ''' exception both give False.
        ''' </summary>
        Private Function CheckCompany(ByVal userId As String, ByVal password As String, ByVal servername As String, ByVal databasename As String) As Boolean
            Try
                If ConClass.CreateConnection(databasename, userId, password, servername) Then
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
            Return False
        End Function
    End Class
End Class
