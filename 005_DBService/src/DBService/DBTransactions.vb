' Keeps a process-wide table of MySQL connection strings keyed by upper-cased database name, and
' runs commands against those strings. CreateConnection or CreateConnectionForTDS builds a string
' from fixed pieces held by ConnectionBlobHolder, the caller's values and a node read from an XML
' file beside the executable. SetGlobalConnection then test-opens that string and stores it once
' per name. The data methods look the string up by name, open a new connection for the call, build
' a command from a DataRequest or a procedure name, and close the connection in a Finally or Catch
' block. A name must be registered before any data method uses it; most failures are logged
' through CreateErrorLogFile or swallowed, and show up as an empty, zero or Nothing result instead
' of an exception.
Imports System.Data
Imports System.Xml
Imports Support

Namespace DBService
Public Class DBTransactions

#Region "DatabaseType Enumeration"

    ''' <summary>
    ''' The explicit values start at 1, so an Integer left at its default of zero matches none of
    ''' them.
    ''' </summary>
    Public Enum DatabaseType
        SQLServer = 1
        MySQLServer = 2
        MSAccess = 3
    End Enum

#End Region

#Region "Declarations"

    ''' <summary>
    ''' Per-instance copy of the last string built by a CreateConnection call. Each call overwrites
    ''' it, while the shared table keeps its own stored copy.
    ''' </summary>
    Dim strConnStr As String

    ''' <summary>
    ''' Shared, so every instance in the process reads and fills the same entries. Keys are stored
    ''' upper-cased and values are full connection strings.
    ''' </summary>
    Shared hshDistributionDBConnection As Hashtable = New Hashtable()

#End Region

#Region "Connection Initialization function"

    'call this to create the connection to database
    Public Function CreateConnection(ByVal DataSource As String, ByVal UserName As String, ByVal Password As String, ByVal ServerName As String) As Boolean
        ' The fixed pieces sit between the caller's values in a set order: server, data source,
        ' user, password, then the value read by PWD. Swapping arguments puts a value in the wrong
        ' slot of the string.
        strConnStr = ConnectionBlobHolder.GetString(1) & ServerName & ConnectionBlobHolder.GetString(16) & DataSource & ConnectionBlobHolder.GetString(37) & UserName & ConnectionBlobHolder.GetString(56) & Password & ConnectionBlobHolder.GetString(77) & PWD() & ConnectionBlobHolder.GetString(116)
        ' DataSource is used twice: inside the connection string and as the key every later data
        ' call must pass.
        Return SetGlobalConnection(Me.strConnStr, DataSource)
    End Function

    ''' <summary>
    ''' Builds the string in the same way as CreateConnection, but the last caller-independent value
    ''' comes from PWDTDS instead of PWD.
    ''' </summary>
    Public Function CreateConnectionForTDS(ByVal DataSource As String, ByVal UserName As String, ByVal Password As String, ByVal ServerName As String) As Boolean
        strConnStr = ConnectionBlobHolder.GetString(1) & ServerName & ConnectionBlobHolder.GetString(16) & DataSource & ConnectionBlobHolder.GetString(37) & UserName & ConnectionBlobHolder.GetString(56) & Password & ConnectionBlobHolder.GetString(77) & PWDTDS() & ConnectionBlobHolder.GetString(116)
        Return SetGlobalConnection(Me.strConnStr, DataSource)
    End Function

    ''' <summary>
    ''' Reads the same XML file as PWD but selects a different node. A missing file gives an empty
    ''' string. A file without the node makes SelectSingleNode return Nothing, and the InnerText
    ''' read then throws a NullReferenceException that is not caught here.
    ''' </summary>
    Private Function PWDTDS() As String

        Dim Configfile As New XmlDocument


        ' The path is Application.StartupPath joined to a fixed piece, so the file is found
        ' relative to the running executable's folder and not the current directory.
        If IO.File.Exists(Application.StartupPath & ConnectionBlobHolder.GetString(157)) Then

            Configfile.Load(Application.StartupPath & ConnectionBlobHolder.GetString(157))

            Dim XNodeval As XmlNode = Configfile.SelectSingleNode(ConnectionBlobHolder.GetString(204))

            Return XNodeval.InnerText

        Else

            Return ""

        End If


    End Function

    ''' <summary>
    ''' Same steps as PWDTDS with a different node: an empty string when the file is absent, and an
    ''' uncaught exception when the node is absent.
    ''' </summary>
    Private Function PWD() As String


        Dim Configfile As New XmlDocument


        If IO.File.Exists(Application.StartupPath & ConnectionBlobHolder.GetString(157)) Then

            Configfile.Load(Application.StartupPath & ConnectionBlobHolder.GetString(157))

            Dim XNodeval As XmlNode = Configfile.SelectSingleNode(ConnectionBlobHolder.GetString(239))

            Return XNodeval.InnerText

        Else

            Return ""

        End If


    End Function

#End Region

#Region "Service function for setting the global(current connection) db connection to Hashtable function"

    ''' <summary>
    ''' funtion to set the global or current DB connection to hashtable
    ''' </summary>
    ''' <param name="conString"></param>
    ''' <param name="DatabaseName"></param>
    ''' <param name="ShowErrMsg"></param>
    ''' <returns>true or false</returns>
    ''' <remarks></remarks>
    Public Function SetGlobalConnection(ByVal conString As String, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Boolean
        Try

            ' The check is case-insensitive, so "Sales" and "SALES" register only once. The first
            ' string stored for a name wins; a later call with a different string is ignored and
            ' still returns True.
            If Not CheckDuplicateKeyForCurrConn(DatabaseName) Then
                Select Case True
                    Case True
                        Dim conn1 As MySql.Data.MySqlClient.MySqlConnection
                        conn1 = New MySql.Data.MySqlClient.MySqlConnection(conString)
                        ' The open and close come before Add, so only a string that connected once
                        ' gets into the table. A bad string throws here and leaves the table
                        ' unchanged.
                        conn1.Open()
                        conn1.Close()
                        hshDistributionDBConnection.Add(DatabaseName.ToUpper, conString)
                End Select
            End If

            ' True means the name is now registered, whether by this call or an earlier one.
            Return True
        Catch ex As Exception
            ' Here the fixed piece goes in as ErrMsg and the exception text rides in MessageHead,
            ' the reverse of the data methods, so this log line starts with the exception message.
            CreateErrorLogFile(ConnectionBlobHolder.GetString(258), ConnectionBlobHolder.GetString(297) & ex.Message)
            Return False
        End Try
    End Function

#End Region

#Region "Service function for retrieving data"

    ''' <summary>
    ''' funtion to get the data 
    ''' </summary>
    ''' <param name="request"></param>
    ''' <param name="DatabaseName"></param>
    ''' <param name="ShowErrMsg"></param>
    ''' <returns>dataset</returns>
    ''' <remarks></remarks>
    Public Function GetData(ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As DataSet
        ' The DataSet is made before the Try, so most failures still return an empty DataSet. Only
        ' an empty connection string returns Nothing.
        Dim ds As New DataSet
        Dim connection As MySql.Data.MySqlClient.MySqlConnection
        Try
            Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand()
            Dim strReqParam As MySql.Data.MySqlClient.MySqlParameter = New MySql.Data.MySqlClient.MySqlParameter
            ' For an unregistered name GetConnectionString returns Nothing and the Length test
            ' throws. The outer Catch logs it, and the caller gets the empty DataSet from above.
            Dim ConString = GetConnectionString(DatabaseName)
            If ConString.Length >= 1 Then
                connection = New MySql.Data.MySqlClient.MySqlConnection(ConString)

                connection.Open()

                sqlCommand.Connection = connection
                sqlCommand.CommandText = request.Command
                sqlCommand.CommandType = request.CommandType
                For Each objReqParam As DataParameter In request.Parameters
                    strReqParam = CreateParameter(objReqParam)
                    sqlCommand.Parameters.Add(strReqParam)
                Next

                Select Case True
                    Case True
                        Try
                            Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(sqlCommand)

                            ' Fill adds one DataTable per result set. The connection is already
                            ' open, so Fill leaves opening and closing to this method.
                            da.Fill(ds)

                        Catch ex As Exception

                            ' A failed Fill is logged together with the command text. The caller
                            ' then gets whatever Fill loaded before the error, which may be an
                            ' empty DataSet.
                            CreateErrorLogFile(sqlCommand.CommandText & ConnectionBlobHolder.GetString(360) & ex.Message, ConnectionBlobHolder.GetString(377))

                        Finally
                            connection.Close()
                        End Try

                End Select

            Else
                Return Nothing
            End If

        Catch ex As Exception
            CreateErrorLogFile(ConnectionBlobHolder.GetString(392) & ex.Message, ConnectionBlobHolder.GetString(377))
            If connection IsNot Nothing Then connection.Close()
        End Try
        Return ds
    End Function

#End Region

#Region "Service function for getting dataset"

    ''' <summary>
    ''' Follows the same steps as GetData, but no DataSet exists before the Try. An empty connection
    ''' string and any failure caught by the outer Catch both reach the end of the function, which
    ''' returns Nothing; the outer Catch logs nothing.
    ''' </summary>
    Public Function GetDataset(ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As DataSet
        Dim connection As MySql.Data.MySqlClient.MySqlConnection
        Try
            Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand()
            Dim strReqParam As MySql.Data.MySqlClient.MySqlParameter = New MySql.Data.MySqlClient.MySqlParameter
            Dim ConString = GetConnectionString(DatabaseName)
            If ConString.Length >= 1 Then
                connection = New MySql.Data.MySqlClient.MySqlConnection(ConString)

                connection.Open()

                sqlCommand.Connection = connection
                sqlCommand.CommandText = request.Command
                sqlCommand.CommandType = request.CommandType
                For Each objReqParam As DataParameter In request.Parameters
                    strReqParam = CreateParameter(objReqParam)
                    sqlCommand.Parameters.Add(strReqParam)
                Next

                Select Case True
                    Case True
                End Select
                ' When the request asks for a transaction, one is begun on the connection. It is
                ' held only in a local and is not assigned to sqlCommand.
                If request.Transactional = True Then
                    Dim sqlTransaction As MySql.Data.MySqlClient.MySqlTransaction
                    sqlTransaction = connection.BeginTransaction()
                End If

                Dim ds As New DataSet
                Try
                    Try
                        Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(sqlCommand)
                        da.Fill(ds)
                    Catch ex As Exception
                        ' Fill errors are logged and swallowed, so the DataSet returned below may
                        ' be partly filled or empty.
                        CreateErrorLogFile(sqlCommand.CommandText & ConnectionBlobHolder.GetString(360) & ex.Message, ConnectionBlobHolder.GetString(415))
                    End Try
                Catch ex As Exception
                Finally
                    connection.Close()
                End Try
                Return ds
            End If
        Catch ex As Exception
            If connection IsNot Nothing Then connection.Close()
        End Try
    End Function

#End Region

#Region "Service function for resetting global dbconnection"


    ''' <summary>
    ''' Remove on a missing key does nothing in a Hashtable, so this both replaces an existing entry
    ''' and registers a new name. Unlike SetGlobalConnection, it only reads Con.ConnectionString and
    ''' never test-opens it. If Con is Nothing, the old entry has already been removed when Add
    ''' throws, so the name ends up unregistered and False is returned.
    ''' </summary>
    Function ReSetGlobalConnection(ByVal DatabaseName As String, ByVal Con As Data.SqlClient.SqlConnection) As Boolean
        Try
            hshDistributionDBConnection.Remove(DatabaseName.ToUpper)
            hshDistributionDBConnection.Add(DatabaseName.ToUpper, Con.ConnectionString)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Helper function's to modify and handle errors"


    'function to check whether the global connection is already set with this dbname 
    Private Function CheckDuplicateKeyForCurrConn(ByVal DatabaseName As String) As Boolean
        ' Scans every entry and upper-cases both sides. Because the setters already store keys
        ' upper-cased, the result matches a ContainsKey call on DatabaseName.ToUpper. A Nothing
        ' DatabaseName throws.
        Dim DicEnum As IDictionaryEnumerator = hshDistributionDBConnection.GetEnumerator()
        Do While DicEnum.MoveNext()
            If DicEnum.Key.ToString().ToUpper() = DatabaseName.ToUpper() Then
                Return True
            End If
        Loop
        Return False
    End Function

    'function to get the connectionstring from the hashtable for requested database
    Private Function GetConnectionString(ByVal DatabaseName As String) As String
        ' Returns the stored value, converted to String, for the first key that matches without
        ' regard to case, or Nothing when none matches. Callers then test Length, so Nothing
        ' surfaces as an exception inside their own Try.
        Dim DicEnum As IDictionaryEnumerator = hshDistributionDBConnection.GetEnumerator()
        Do While DicEnum.MoveNext()
            If DicEnum.Key.ToString().ToUpper() = DatabaseName.ToUpper() Then
                Return DicEnum.Value
            End If
        Loop
        Return Nothing
    End Function
    
    'function to check whether the specified key of database already existis
    Private Function CheckDuplicateKey(ByVal DatabaseName As String, ByVal DatabaseType As Integer) As Boolean
        ' Only two particular names are looked for, each as a key built from the name, a fixed
        ' separator and the DatabaseType number. Any other name returns False without scanning.
        Dim DicEnum As IDictionaryEnumerator = hshDistributionDBConnection.GetEnumerator()
        If DatabaseName.ToUpper() = ConnectionBlobHolder.GetString(436) Then
            Do While DicEnum.MoveNext()
                If DicEnum.Key.ToString().ToUpper() = DatabaseName.ToUpper() & ConnectionBlobHolder.GetString(457) & DatabaseType Then
                    Return True
                End If
            Loop
        ElseIf DatabaseName.ToUpper() = ConnectionBlobHolder.GetString(460) Then
            Do While DicEnum.MoveNext()
                If DicEnum.Key.ToString().ToUpper() = DatabaseName.ToUpper() & ConnectionBlobHolder.GetString(457) & DatabaseType Then
                    Return True
                End If
            Loop
        End If
        Return False
    End Function

    ''' <summary>
    ''' function to create the parameter for stored procedures
    ''' </summary>
    ''' <param name="objReqParam"></param>
    ''' <returns></returns>
    ''' <remarks>return parameter</remarks>
    Private Function CreateParameter(ByVal objReqParam As DataParameter) As MySql.Data.MySqlClient.MySqlParameter
        ' Builds the parameter from the request's name, its mapped type and size, then copies the
        ' value and direction. If any step throws, the empty Catch lets the function return
        ' Nothing.
        Try
            Dim strReqParam As MySql.Data.MySqlClient.MySqlParameter = New MySql.Data.MySqlClient.MySqlParameter(objReqParam.Name, CreateParamType(objReqParam.Type), objReqParam.Size)
            strReqParam.Value = objReqParam.Value
            strReqParam.Direction = objReqParam.Direction

            Return strReqParam
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' function to create the parameter for datatype of the enum
    ''' </summary>
    ''' <param name="objReqParamType"></param>
    ''' <returns>returns mysql database type</returns>
    ''' <remarks>in function type defines number like int or decimal.on this basis we set the switch for custom type. which is defined in enum
    ''' this enum is sent to create parameter function</remarks>
    Private Function CreateParamType(ByVal objReqParamType As DbType) As MySql.Data.MySqlClient.MySqlDbType
        ' DateTime and VarNumeric are sent as VarChar, and Double is sent as Float. Any DbType not
        ' listed here falls off the end and returns the enum's zero value.
        Select Case objReqParamType
            Case DbType.AnsiString
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case DbType.String
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case DbType.DateTime
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case DbType.Decimal
                Return MySql.Data.MySqlClient.MySqlDbType.Decimal
            Case DbType.Double
                Return MySql.Data.MySqlClient.MySqlDbType.Float
            Case DbType.Int32
                Return MySql.Data.MySqlClient.MySqlDbType.Int32
            Case DbType.VarNumeric
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
        End Select
    End Function


#End Region

#Region "Service function for executenonquery"

    ''' <summary>
    ''' Result is an Integer but the function returns Int16. An affected-row count above 32767 makes
    ''' the narrowing in the Return throw, and the outer Catch then ends the call with 0.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Int16
        Dim connection As MySql.Data.MySqlClient.MySqlConnection
        Try
            Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand()
            Dim strReqParam As MySql.Data.MySqlClient.MySqlParameter = New MySql.Data.MySqlClient.MySqlParameter
            Dim ConString = GetConnectionString(DatabaseName)
            connection = New MySql.Data.MySqlClient.MySqlConnection(ConString)
            connection.Open()
            sqlCommand.Connection = connection
            sqlCommand.CommandText = request.Command
            sqlCommand.CommandType = request.CommandType
            For Each objReqParam As DataParameter In request.Parameters
                strReqParam = CreateParameter(objReqParam)
                sqlCommand.Parameters.Add(strReqParam)
            Next

            Select Case True
                Case True
            End Select

            ' IsSpecial is set False here and again in the Finally, so the request leaves this
            ' method with it False whenever execution gets that far.
            request.IsSpecial = False

            If request.Transactional = True Then
                Dim sqlTransaction As MySql.Data.MySqlClient.MySqlTransaction
                sqlTransaction = connection.BeginTransaction()

                ' The transaction is attached to the command so the statement runs inside it.
                ' Commit happens only after ExecuteNonQuery succeeds.
                sqlCommand.Transaction = sqlTransaction

            End If

            Dim Result As Integer

            Try
                ' On failure Result keeps its default of 0, and that 0 is what the caller gets,
                ' the same as when no rows were affected.
                Result = sqlCommand.ExecuteNonQuery()
                If request.Transactional = True Then sqlCommand.Transaction.Commit()
            Catch ex As Exception
                ' The connection is closed without a Commit, so a transactional request's work is
                ' not committed. The Finally closes it again, and Close on a closed connection
                ' does nothing.
                connection.Close()
                CreateErrorLogFile(sqlCommand.CommandText & ConnectionBlobHolder.GetString(360) & ex.Message, ConnectionBlobHolder.GetString(473))
            Finally
                If request.Transactional = True Then

                    connection.Close()

                Else

                    connection.Close()

                End If
                request.IsSpecial = False
            End Try

            Return Result

        Catch ex As Exception
            connection.Close()
        End Try

    End Function

#End Region

#Region "ExecuteNonQuerySpecial"

    ''' <summary>
    ''' Same steps as ExecuteNonQuery, except IsSpecial is True while the command runs and flag
    ''' records any caught failure.
    ''' </summary>
    Public Function ExecuteNonQuerySpecial(ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Int16

        Dim flag As Boolean = True
        Dim connection As MySql.Data.MySqlClient.MySqlConnection
        Dim Result As Integer

        Try
            Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand()
            Dim strReqParam As MySql.Data.MySqlClient.MySqlParameter = New MySql.Data.MySqlClient.MySqlParameter
            Dim ConString = GetConnectionString(DatabaseName)
            connection = New MySql.Data.MySqlClient.MySqlConnection(ConString)
            connection.Open()
            sqlCommand.Connection = connection
            sqlCommand.CommandText = request.Command
            sqlCommand.CommandType = request.CommandType
            For Each objReqParam As DataParameter In request.Parameters
                strReqParam = CreateParameter(objReqParam)
                sqlCommand.Parameters.Add(strReqParam)
            Next

            Select Case True
                Case True
            End Select

            ' Set only for the length of the execution and reset in the Finally below.
            request.IsSpecial = True

            If request.Transactional = True Then
                Dim sqlTransaction As MySql.Data.MySqlClient.MySqlTransaction
                sqlTransaction = connection.BeginTransaction()

                sqlCommand.Transaction = sqlTransaction

            End If

            Try

                Result = sqlCommand.ExecuteNonQuery()
                If request.Transactional = True Then sqlCommand.Transaction.Commit()

            Catch ex As Exception

                ' Any caught failure clears flag, so the method returns 0. A failed call and one
                ' that changed no rows therefore look the same to the caller.
                flag = False

                connection.Close()

                CreateErrorLogFile(sqlCommand.CommandText & ConnectionBlobHolder.GetString(360) & ex.Message, ConnectionBlobHolder.GetString(473))

            Finally
                If request.Transactional = True Then

                    connection.Close()
                Else

                    connection.Close()

                End If
                request.IsSpecial = False
            End Try

        Catch ex As Exception

            flag = False

            connection.Close()

        End Try


        If flag = False Then

            Return 0

        Else


            ' Example: an UPDATE that changes 3 rows leaves flag True and Result 3, and 3 is
            ' returned.
            Return Result

        End If



    End Function


#End Region

#Region "ExecuteProcedure"

    ''' <summary>
    ''' strSQL is run as a stored procedure name because CommandType is StoredProcedure, and no
    ''' parameters are attached. Errors are swallowed without logging and the method returns 0.
    ''' </summary>
    Public Function ExecuteProcedure(ByVal strSQL As String, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Int16
        Dim connection As MySql.Data.MySqlClient.MySqlConnection
        Dim iResult As Integer
        Try
            Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand()
            Dim ConString = GetConnectionString(DatabaseName)
            If ConString.Length < 1 Then
                Select Case True
                    Case True
                End Select

                ' Exit Function inside the Try still runs the Finally. There connection is
                ' Nothing, so nothing is closed and the result is 0.
                Exit Function
            Else
                connection = New MySql.Data.MySqlClient.MySqlConnection(ConString)
            End If
            connection.Open()
            sqlCommand.Connection = connection
            sqlCommand.CommandText = strSQL
            sqlCommand.CommandType = CommandType.StoredProcedure
            iResult = sqlCommand.ExecuteNonQuery()
        Catch ex As Exception

        Finally
            If connection IsNot Nothing Then connection.Close()
        End Try


        Return iResult
    End Function

#End Region

#Region "ExecuteProcedureXml"

    Public Function ExecuteProcedureXml(ByVal strSQL As String, ByVal xmlText As System.Text.StringBuilder, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = False) As Int16
        ' An empty connection is created up front so the Finally can call Close on every path,
        ' including Exit Function.
        Dim connection As New MySql.Data.MySqlClient.MySqlConnection()
        Dim iResult As Integer
        Try

            Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand()
            Dim ConString = GetConnectionString(DatabaseName)
            If ConString.Length < 1 Then
                Select Case True
                    Case True
                End Select

                Exit Function
            Else
                connection = New MySql.Data.MySqlClient.MySqlConnection(ConString)
            End If
            connection.Open()
            sqlCommand.Connection = connection
            sqlCommand.CommandText = strSQL

            ' A single Text input parameter under a fixed name carries the whole contents of
            ' xmlText to the procedure.
            Dim pValueParam As New MySql.Data.MySqlClient.MySqlParameter(ConnectionBlobHolder.GetString(504), MySql.Data.MySqlClient.MySqlDbType.Text)
            pValueParam.Value = xmlText.ToString()
            pValueParam.Direction = ParameterDirection.Input
            sqlCommand.Parameters.Add(pValueParam)

            sqlCommand.CommandType = CommandType.StoredProcedure

            iResult = sqlCommand.ExecuteNonQuery()
        Catch ex As Exception
            CreateErrorLogFile(strSQL + ConnectionBlobHolder.GetString(360) + ex.Message, ConnectionBlobHolder.GetString(513))

            ' Failure returns -1, so callers can tell an error apart from a procedure that changed
            ' 0 rows. An empty connection string still returns 0.
            iResult = -1
        Finally
            connection.Close()
        End Try


        Return iResult
    End Function

#End Region

#Region "ExecuteScalar"

    ''' <summary>
    ''' Returns the first column of the first row of the result. A failure inside the inner Try is
    ''' logged and returns 0.
    ''' </summary>
    Public Function ExecuteScalar(ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Object
        Dim sResult As Object
        Dim flag As Boolean = False

        ' Created empty so the Finally can close it on every path, including Exit Function.
        Dim connection As New MySql.Data.MySqlClient.MySqlConnection()
        Try
            Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand()
            Dim strReqParam As MySql.Data.MySqlClient.MySqlParameter = New MySql.Data.MySqlClient.MySqlParameter
            Dim ConString = GetConnectionString(DatabaseName)
            If ConString.Length < 1 Then
                Select Case True
                    Case True
                End Select

                Exit Function
            Else
                connection = New MySql.Data.MySqlClient.MySqlConnection(ConString)
            End If
            connection.Open()
            sqlCommand.Connection = connection
            sqlCommand.CommandText = request.Command
            sqlCommand.CommandType = request.CommandType
            For Each objReqParam As DataParameter In request.Parameters
                strReqParam = CreateParameter(objReqParam)
                sqlCommand.Parameters.Add(strReqParam)
            Next

            Try
                sResult = sqlCommand.ExecuteScalar()

                flag = True


            Catch ex As Exception

                CreateErrorLogFile(sqlCommand.CommandText & ConnectionBlobHolder.GetString(360) & ex.Message, ConnectionBlobHolder.GetString(552))
                flag = False
            End Try
        Catch ex As Exception

            ' Outer failures, such as an unregistered name whose Nothing string throws on Length,
            ' set flag only when ShowErrMsg is True. In that case sResult is returned still
            ' Nothing; with ShowErrMsg False the caller gets 0 instead.
            If ShowErrMsg = True Then
                flag = True


            End If

        Finally
            connection.Close()
        End Try


        If flag = True Then
            Return sResult
        Else
            Return 0
        End If
    End Function

#End Region

#Region "Create error Log file and append data"

    Private Function CreateErrorLogFile(ByVal ErrMsg As String, ByVal MessageHead As String) As Boolean
        Dim writer As System.IO.StreamWriter
        ' The log goes in the root of the system drive, because the first three characters of
        ' SystemDirectory are kept; "C:\Windows\system32" gives "C:\" plus the file name. The
        ' writer appends and is opened inside the Try, so a failure to open it does not go up to
        ' the caller. Every caller calls this from inside a Catch block.
        Try
            writer = New System.IO.StreamWriter(Left$(Environment.SystemDirectory, 3) & ConnectionBlobHolder.GetString(579), True)
            ' The line holds MessageHead, the message, then the date and the time of day. Open and
            ' write errors are swallowed. The function never assigns a result, so it always returns
            ' False.
            writer.WriteLine(MessageHead.ToString + ConnectionBlobHolder.GetString(618) + ErrMsg + ConnectionBlobHolder.GetString(633) + Now.Date.Date.ToString + ConnectionBlobHolder.GetString(648) + Now.TimeOfDay.ToString)
        Catch FailedToWrite As Exception
        Finally
            ' Closing in the Finally releases the file even when WriteLine throws. Setting writer
            ' to Nothing afterwards drops the reference.
            If writer IsNot Nothing Then writer.Close()
            writer = Nothing
        End Try
    End Function

#End Region

End Class
End Namespace
