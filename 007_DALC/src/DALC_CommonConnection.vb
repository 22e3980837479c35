' Loads SQL text stored in the importquerydetail table of the main company database and runs it
' against an external database whose provider is picked by a type name. The result comes back as a
' DataSet. GetQueryToGetComapnyList and GetQuery find the stored text by QueryType and PackageName
' and undo its doubled quotes. GetQuery also fills #NAME# tokens from the parameter array.
' GetDataFromOthersForCompanyList and GetDataFromOthers each call one of these two, then choose an
' ADO.NET adapter by DatabaseType, and TestConnection uses the same type names to report whether a
' connection opens. Errors inside the Try blocks are logged through CreateLog instead of raised.
Imports System.Data.Odbc
Imports ExtExpress.mdl_Functions
Imports ExtExpress.DBTransactionMSSQL
Imports ExtExpress.DBTransactionMySQL
Imports Oracle.ManagedDataAccess.Client

Public Class DALC_CommonConnection
    ''' <summary>
    ''' Only parameter(0) is read, as the package name. An empty array leaves it "", so the lookup
    ''' then matches rows whose PackageName is empty. The result is the Query column of the first
    ''' matching row, or "" when nothing matches or the lookup throws.
    ''' </summary>
    Public Function GetQueryToGetComapnyList(ByVal parameter() As String, ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As String
        Dim str As String = ""
        Dim PackageName As String = ""
        Dim ds As DataSet
        Try
            If parameter.Length > 0 Then
                PackageName = parameter(0).ToString
            End If
            Dim obj1 = New DALC.DALC_GetDataSet
            ' The package name is quote-doubled before it goes into the literal, e.g. a'b is
            ' written as 'a''b', so a quote in the name stays inside the string.
            ds = obj1.GetDataSet("SELECT * FROM importquerydetail where QueryType='CompanyList' and PackageName='" & PackageName.Replace("'", "''") & "'", FYear, "importquerydetail", DatabaseComp_Main)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables("importquerydetail").Rows.Count > 0 Then
                str = ds.Tables("importquerydetail").Rows(0)("Query")
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "DALC_CommonConnection", "GetQueryToGetComapnyList")
        End Try
        CreateLog("strQuery = " & str, "DALC_CommonConnection", "GetQueryToGetComapnyList")
        ' Stored query text keeps its single quotes doubled, and this collapses each pair back to
        ' one, e.g. stored x=''A'' becomes x='A'. The log line above records the text before this
        ' step.
        str = str.Replace("''", "'")
        CreateLog("Final strQuery = " & str, "DALC_CommonConnection", "GetQueryToGetComapnyList")

        Return str
    End Function
    ''' <summary>
    ''' When no query text is found, the adapter step is skipped and an empty DataSet is returned.
    ''' DatabaseType values other than the four listed go to OLE DB.
    ''' </summary>
    Public Function GetDataFromOthersForCompanyList(ByVal DatabaseType As String, ByVal ConnectionString As String, ByVal parameter() As String, ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As DataSet
        Dim Str As String = GetQueryToGetComapnyList(parameter, FYear, DatabaseComp_Main)

        Dim ds As New DataSet
        Try
            'Open The Linked Database
            If Str.Trim <> "" Then
                Dim obj As Object
                Select Case DatabaseType
                    Case "MS SQL Server"
                        obj = New SqlClient.SqlConnection(ConnectionString)
                        ' The adapter is built from the connection string, so it makes its own
                        ' connection, and Fill opens and closes it.
                        Dim adp As New SqlClient.SqlDataAdapter(Str, ConnectionString)
                        adp.Fill(ds)
                    Case "MySQL"
                        Dim adp = New MySql.Data.MySqlClient.MySqlDataAdapter(Str, ConnectionString)
                        adp.Fill(ds)

                    Case "Oracle"
                        Dim adp = New Oracle.ManagedDataAccess.Client.OracleDataAdapter(Str, ConnectionString)
                    Case "HANA"
                        obj = New OdbcConnection(ConnectionString)
                        CreateLog("HANA Connection Requested", "ImportCommon", "GetDataFromOthersForCompanyList")
                        ds = New DataSet
                        ' HANA is read through ODBC. The command holds the closed OdbcConnection,
                        ' and Fill opens it for the read and closes it again.
                        Dim objCommand As New OdbcCommand
                        objCommand.Connection = obj
                        objCommand.CommandType = CommandType.Text
                        objCommand.CommandText = Str
                        Dim ada As New OdbcDataAdapter(objCommand)
                        ada.Fill(ds)
                    Case Else
                        Dim adp As New OleDb.OleDbDataAdapter(Str, ConnectionString)
                        adp.Fill(ds)
                End Select

            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "DALC_CommonConnection", "GetDataFromOthersForCompanyList")
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' The result is the success text when Open succeeds, or "Failed !! Reason :" plus the
    ''' exception message when Open throws. It is "" when building the connection itself throws, for
    ''' example on a malformed connection string, because the outer handler only logs.
    ''' </summary>
    Public Function TestConnection(ByVal DatabaseType As String, ByVal ConnectionString As String) As String
        Dim str As String = ""
        Try
            Select Case DatabaseType
                Case "MS SQL Server"
                    Dim Conn As New SqlClient.SqlConnection(ConnectionString)

                    If Conn.State = ConnectionState.Closed Then
                        Try
                            ' An exception from Open is caught here, so the failure text reaches
                            ' the caller instead of the log-only outer handler.
                            Conn.Open()
                            If Conn.State = ConnectionState.Open Then
                                str = "Connection Established Successfull !!"
                            End If
                        Catch ex As Exception
                            str = "Failed !! Reason :" & ex.Message.ToString
                        End Try
                    End If


                Case "MySQL"
                    Dim Conn As New MySql.Data.MySqlClient.MySqlConnection(ConnectionString)
                    If Conn.State = ConnectionState.Closed Then
                        Try
                            Conn.Open()
                            If Conn.State = ConnectionState.Open Then
                                str = "Connection Established Successfull !!"
                            End If
                        Catch ex As Exception
                            str = "Failed !! Reason :" & ex.Message.ToString
                        End Try
                    End If
                Case "Oracle"
                    Dim Conn As New Oracle.ManagedDataAccess.Client.OracleConnection(ConnectionString)
                    If Conn.State = ConnectionState.Closed Then
                        Try
                            Conn.Open()
                            If Conn.State = ConnectionState.Open Then
                                str = "Connection Established Successfull !!"
                            End If
                        Catch ex As Exception
                            str = "Failed !! Reason :" & ex.Message.ToString
                        End Try
                    End If
                Case "HANA"
                    Dim Conn As New OdbcConnection(ConnectionString)
                    If Conn.State = ConnectionState.Closed Then
                        Try
                            Conn.Open()
                            If Conn.State = ConnectionState.Open Then
                                str = "Connection Established Successfull !!"
                            End If
                        Catch ex As Exception
                            str = "Failed !! Reason :" & ex.Message.ToString
                        End Try
                    End If

                ' Any type name not matched above is treated as an OLE DB connection string.
                Case Else
                    Dim Conn As New OleDb.OleDbConnection(ConnectionString)
                    If Conn.State = ConnectionState.Closed Then
                        Try
                            Conn.Open()
                            If Conn.State = ConnectionState.Open Then
                                str = "Connection Established Successfull !!"
                            End If
                        Catch ex As Exception
                            str = "Failed !! Reason :" & ex.Message.ToString
                        End Try
                    End If
            End Select


        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "DALC_CommonConnection", "TestConnection")
        End Try
        Return str
    End Function
    ''' <summary>
    ''' Uses the same provider switch as GetDataFromOthersForCompanyList, but the query comes from
    ''' GetQuery and so depends on its parameter layout. An empty query returns an empty DataSet
    ''' without touching the database.
    ''' </summary>
    Public Function GetDataFromOthers(ByVal DatabaseType As String, ByVal ConnectionString As String, ByVal parameter() As String, ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As DataSet
        Dim Str As String = GetQuery(parameter, FYear, DatabaseComp_Main)

        Dim ds As New DataSet
        Try
            'Open The Linked Database
            If Str.Trim <> "" Then
                Dim obj As Object

                Select Case DatabaseType
                    Case "MS SQL Server"
                        Dim adp As New SqlClient.SqlDataAdapter(Str, ConnectionString)
                        adp.Fill(ds)
                    Case "MySQL"
                        Dim adp = New MySql.Data.MySqlClient.MySqlDataAdapter(Str, ConnectionString)
                        adp.Fill(ds)
                    Case "Oracle"
                        Dim adp = New Oracle.ManagedDataAccess.Client.OracleDataAdapter(Str, ConnectionString)
                        adp.Fill(ds)
                    Case "HANA"
                        obj = New OdbcConnection(ConnectionString)
                        CreateLog("HANA Connection Requested", "ImportCommon", "GetDataFromOthers")
                        ds = New DataSet
                        Dim objCommand As New OdbcCommand
                        objCommand.Connection = obj
                        objCommand.CommandType = CommandType.Text
                        objCommand.CommandText = Str
                        Dim ada As New OdbcDataAdapter(objCommand)
                        ada.Fill(ds)
                    Case Else
                        Dim adp As New OleDb.OleDbDataAdapter(Str, ConnectionString)
                        adp.Fill(ds)
                End Select

            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "ImportCommon", "GetDataFromOthers")
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Parameter positions: 0 TAN, 1 FYEAR, 2 FROMDATE, 3 TODATE, 4 QueryType, 5 PackageName, 6
    ''' company (also read as DocumentVersion), 7 PAN. The stored query is fetched, its quote pairs
    ''' are collapsed, and then each token is replaced by the value at its position.
    ''' </summary>
    Public Function GetQuery(ByVal parameter() As String, ByVal Fyear As Integer, ByVal DatabaseComp_Main As String) As String
        Dim str As String = ""
        Dim QueryType As String = ""
        Dim PackageName As String = ""
        Dim DocumentVersion As String = ""

        Dim ds As DataSet
        Try
            Dim obj1 = New DALC.DALC_GetDataSet
            ' QueryType and PackageName are read only when the array has more than four elements.
            ' Otherwise both stay "", and the lookup searches for rows with empty keys.
            If parameter.Length > 4 Then
                QueryType = parameter(4).ToString
                PackageName = parameter(5).ToString
            End If
            If parameter.Length > 5 Then
                DocumentVersion = parameter(6).ToString
            End If
            If parameter.Length > 6 Then
                Dim PAN As String = parameter(7).ToString
            End If
            ds = obj1.GetDataSet("SELECT * FROM importquerydetail where QueryType='" & QueryType.Replace("'", "''") & "' and PackageName='" & PackageName.Replace("'", "''") & "'", Fyear, "importquerydetail", DatabaseComp_Main)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables("importquerydetail").Rows.Count > 0 Then
                str = ds.Tables("importquerydetail").Rows(0)("Query")
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "ImportCommon", "GetQuery")
        End Try
        CreateLog("strQuery = " & str, "ImportCommon", "GetQuery")
        ' Quote pairs are collapsed before substitution, so the quotes that EscapeLiteral doubles
        ' inside parameter values stay doubled in the final text.
        str = str.Replace("''", "'")
        If str.Length > 0 Then
            If parameter.Length > 0 Then
                ' Every occurrence of a token is replaced. For example, with parameter(0) = a'b,
                ' tan='#TAN#' becomes tan='a''b'. Values are escaped but not wrapped in quotes, so
                ' the stored query has to supply the surrounding quotes.
                str = str.Replace("#TAN#", EscapeLiteral(parameter(0).ToString))
                str = str.Replace("#FYEAR#", EscapeLiteral(parameter(1).ToString))
                str = str.Replace("#FROMDATE#", EscapeLiteral(parameter(2).ToString))
                str = str.Replace("#TODATE#", EscapeLiteral(parameter(3).ToString))
                str = str.Replace("#COMPANY#", EscapeLiteral(parameter(6).ToString))
                str = str.Replace("#PAN#", EscapeLiteral(parameter(7).ToString))
            End If
        End If

        CreateLog("Final strQuery = " & str, "ImportCommon", "GetQuery")
        Return str
    End Function
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a SQL string literal; Nothing becomes
    ''' "".
    ''' </summary>
    Private Function EscapeLiteral(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function
End Class
