' Runs SQL for a MySQL-backed TDS application. Each call gets a connection string from
' ConnectionSTR, either by financial year and company database or, for the Main methods, by
' database name alone. It then executes plain text, stored procedures or adapter fills, and writes
' progress and errors through CreateLog or CreateLogStaging. Most methods open a fresh connection
' and close it before returning a Boolean, a DataSet or a scalar. The three staging procedures
' instead share one instance connection that stays open between calls, and they update hashtables
' owned by the caller. Shared helpers walk an Entity_BaseClass to build parameterised INSERT and
' UPDATE commands.
Imports MySql.Data
Imports DALC.DALC_GlobalVar
''' <summary>
''' Because the class inherits MarshalByRefObject, remote or cross-domain callers reach one instance
''' through a proxy. The instance fields below therefore keep their values from one remote call to
''' the next.
''' </summary>
<Serializable()> _
Public Class DBTransactionMySQL
    Inherits System.MarshalByRefObject

    Dim demo As Boolean
    ''' <summary>
    ''' This is the one staging connection shared by ExecuteStagingProcedure,
    ''' Execute27StagingProcedure and Execute28StagingProcedure. It is created lazily and left open
    ''' after a successful call. Only those methods' error handlers close it, dispose it and reset
    ''' it to Nothing, so the next staging call builds a new one.
    ''' </summary>
    Dim connStatging As MySql.Data.MySqlClient.MySqlConnection
    ''' <summary>
    ''' Stays empty until the first staging call, which fills it with the tdsstaging connection
    ''' string for that call's FYear. Later staging calls on the same instance keep this string
    ''' whatever FYear they pass.
    ''' </summary>
    Dim connstrStaging As String = ""
    ''' <summary>
    ''' Shared by every instance and used only by Get_ColumnSize_ExecuteScalar. Keys are FYear
    ''' followed by the database name lowercased with "tdscomp" removed, so FYear 2023 with
    ''' "TdsComp15" gives the key "202315".
    ''' </summary>
    Shared HS_glbCon As New Hashtable
    ''' <summary>
    ''' Per-instance map from DatabaseName to the connection object that ExecuteScalar keeps reusing
    ''' for that name.
    ''' </summary>
    Dim hs As New Hashtable
    ''' <summary>
    ''' Reads the server process list and issues a KILL for every process whose db column matches
    ''' one of the names in AL. The result is True unless an exception occurs. With an empty AL the
    ''' list is still read, nothing is killed and True is returned.
    ''' </summary>
    Public Function KillConnections(ByVal AL As ArrayList) As Boolean
        Dim Succ As Boolean = True
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        Try
            Dim connStr As String
            Dim portno As String = New DALC.ConnectionSTR().Getportno
            Dim SName As String = New DALC.ConnectionSTR().getServerName()
            ' Points at information_schema on the server and port that ConnectionSTR reports, so
            ' that SHOW FULL PROCESSLIST covers the whole server rather than one company database.
            connStr = "Server=" & SName & ";Database=information_schema;User ID=root;Password=YOUR_DB_PASSWORD;Pooling=true;Port=" & portno & ";"
            conn = New MySql.Data.MySqlClient.MySqlConnection(connStr)

            Dim ds As New DataSet
            Dim adap As New MySql.Data.MySqlClient.MySqlDataAdapter("SHOW FULL PROCESSLIST;", conn)
            ' The adapter opens and closes the connection itself for the fill. That is why the
            ' explicit Open further down happens only afterwards, for the KILL commands.
            adap.Fill(ds, "Process")
            If Not ds Is Nothing Then
                If Not ds.Tables("Process") Is Nothing Then
                    ' The connection opens only once the process table has been filled. It stays
                    ' open for all KILL statements and is closed once after the loop.
                    conn.Open()
                    For i = 0 To AL.Count - 1
                        ' A DataTable filter with LIKE: a name without wildcards matches the db
                        ' column exactly. For example, "tdscomp15" selects only processes whose
                        ' current database is tdscomp15. Rows with a null db never match.
                        Dim dr As DataRow() = ds.Tables("Process").Select("db Like '" & AL(i) & "'")
                        If dr.Length > 0 Then
                            For Each r As DataRow In dr
                                ' Id is the process id column of the process list; one KILL is run
                                ' per matching row.
                                Dim cmddel As String = "Kill " & r("Id").ToString & ";"
                                Dim cmddelete As New MySql.Data.MySqlClient.MySqlCommand(cmddel, conn)
                                cmddelete.ExecuteNonQuery()
                            Next
                        End If
                    Next
                    Succ = True
                    conn.Close()
                End If

            End If
        Catch ex As Exception
            ' Any failure, whether in the fill, in opening or in one KILL, stops the remaining
            ' kills, closes the connection if open and makes the method return False.
            If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then conn.Close()
            CreateLog(ex.Message, "DBTransactionMySQL", "ExcecuteNonQuery")
            Succ = False
        End Try
        Return Succ
    End Function
    ''' <summary>
    ''' Fills one DataSet from several queries. Each hashtable key becomes a table name and its
    ''' value is the SQL for that table. The connection string comes from GetStaggingConnectionstr
    ''' rather than GetConnectionstr.
    ''' </summary>
    Public Function GetStaggingData(ByVal sqlText As Hashtable, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim connStr As String = ""
        Dim sqlQRY As String = ""
        Dim Obj As New ConnectionSTR()
        connStr = Obj.GetStaggingConnectionstr(FYear, DatabaseName)
        ' The branch follows the global ConnectionType. If it is neither MSAccess nor MySQL, no
        ' branch runs and the function returns Nothing.
        If DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MSAccess Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            ' Hashtable enumeration does not follow insertion order, so tables are added in hash
            ' order. There is no Try here, so a failing query throws to the caller and the tables
            ' already filled are lost with the DataSet.
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(sqlQRY, connStr)
                lObjAdp.Fill(lObjDts, ky)
            Next


            GetStaggingData = lObjDts
        ElseIf DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MySQL Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlQRY, connStr)
                lObjAdp.Fill(lObjDts, ky)
            Next

            GetStaggingData = lObjDts

        End If
    End Function
    ''' <summary>
    ''' Runs one statement on a new connection for the year and company. It returns True on success,
    ''' and False once the exception message has been logged. Start, connection state, completion
    ''' and end are all logged with the labels DBTransactionMySQL and ExecuteNonQuery.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal SqlStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim Succ As Boolean
        Dim QryStr As String
        Dim MSG As String
        QryStr = "Strat Call"
        MSG = "DBTransactionMySQL"
        Dim method As String = "ExecuteNonQuery"
        CreateLog(QryStr, MSG, method)
        Succ = True
        Dim connStr As String = ""
        Dim Obj As New ConnectionSTR()
        connStr = Obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Try
            Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
            ' The connection state is logged as its integer value. Closed is 0 and Open is 1, so a
            ' normal run logs 0 here and 1 after the Open below.
            method = "conn.State = " & CInt(conn.State)
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQuery"
            CreateLog(method, MSG, QryStr)

            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If


            QryStr = "conn.State = " & CInt(conn.State)
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQuery"
            CreateLog(QryStr, MSG, method)

            cmd.Connection = conn
            cmd.CommandText = SqlStr
            ' Any row count the statement returns is discarded; only success or an exception
            ' matters.
            cmd.ExecuteNonQuery()

            method = "Execution Done"
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQuery"
            CreateLog(method, MSG, QryStr)

            If conn.State = ConnectionState.Open Then conn.Close()
            cmd = Nothing
            conn = Nothing
        Catch ex As Exception
            ' On failure the connection is closed if it opened, and the message is logged through
            ' the same CreateLog call as the progress lines.
            If conn.State = ConnectionState.Open Then conn.Close()
            QryStr = ex.Message
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQuery"
            CreateLog(QryStr, MSG, method)
            Succ = False
        End Try
        ' The end-of-call log line is written on both the success and the failure path, because it
        ' sits after the Try block.
        method = "End Call"
        MSG = "DBTransactionMySQL"
        QryStr = "ExecuteNonQuery"
        CreateLog(method, MSG, QryStr)
        ExecuteNonQuery = Succ
    End Function
    ''' <summary>
    ''' Pushes one deduction row through the stored procedure InsertFromStaging on the shared
    ''' staging connection. It first resolves PartyId and PartyIdWithSection from the caller's
    ''' hashtables so the procedure can reuse an existing party. After a positive response it
    ''' records the new ids and the document number in those same hashtables, so later rows of the
    ''' batch find them. The hashtables and objPartyMasetr.Reason are modified in place.
    ''' </summary>
    Public Function ExecuteStagingProcedure(ByVal objPartyMasetr As Entity.GST_PushPartyMaster, ByVal FYear As Integer, ByVal DatabaseName As String, ByVal Desc As String, ByRef HS_glbParty As Hashtable, ByRef HS_glbSection As Hashtable, ByRef HS_glb26Deduction As Hashtable, ByVal SectionTaxRate As Double) As Boolean
        Dim Succ As Boolean = True
        Dim Obj As New ConnectionSTR()
        Dim sqlTxt As String
        Dim Msg, MSGDesc, MSGMethod, QryStr As String

        ' The connection string is resolved only once per instance; see connstrStaging for what
        ' that means when FYear changes.
        If Me.connstrStaging = "" Then Me.connstrStaging = Obj.GetConnectionstr(FYear, "tdsstaging")
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        ' The connection object is reused across calls and rebuilt only after an error handler has
        ' set it to Nothing.
        If connStatging Is Nothing Then
            Me.connStatging = New MySql.Data.MySqlClient.MySqlConnection(Me.connstrStaging)
        End If
        Dim resp As String = ""
        Dim PartyId As Double = 0
        Dim PartyIdWithSection As Double = 0
        Try
            ' Party lookup rule: a real PAN is the key by itself. The three placeholder values
            ' PANNOTAVBL, PANINVALID and PANAPPLIED are keyed by placeholder plus deductee name,
            ' because many parties share a placeholder; PANNOTAVBL with name NAME1 is looked up as
            ' "PANNOTAVBLNAME1". When the cache is Nothing or empty, both ids stay 0.
            If (Not HS_glbParty Is Nothing AndAlso HS_glbParty.Count > 0) Then
                If HS_glbParty.Contains(objPartyMasetr.PAN) AndAlso objPartyMasetr.PAN <> "PANNOTAVBL" AndAlso objPartyMasetr.PAN <> "PANINVALID" AndAlso objPartyMasetr.PAN <> "PANAPPLIED" Then
                    PartyId = HS_glbParty.Item(objPartyMasetr.PAN)
                ElseIf (objPartyMasetr.PAN = "PANNOTAVBL" Or objPartyMasetr.PAN = "PANINVALID" Or objPartyMasetr.PAN = "PANAPPLIED") AndAlso HS_glbParty.Contains(objPartyMasetr.PAN & objPartyMasetr.DeducteeName) Then
                    PartyId = HS_glbParty.Item(objPartyMasetr.PAN & objPartyMasetr.DeducteeName)
                End If
                ' The section cache is consulted only once a PartyId is known. Its key
                ' concatenates the numeric id, the section and Desc: PartyId 12, section 194C and
                ' Desc Contract give "12194CContract".
                If (Not HS_glbSection Is Nothing AndAlso HS_glbSection.Count > 0) AndAlso (PartyId > 0) Then
                    If HS_glbSection.Contains(PartyId & objPartyMasetr.Section & Desc) Then
                        PartyIdWithSection = HS_glbSection.Item(PartyId & objPartyMasetr.Section & Desc)
                    End If
                End If
            End If
            ' Reason codes are set in order: a 194J row flagged Sec194J = "Y" gets "B", then any
            ' placeholder PAN gets "C". A placeholder-PAN 194J row therefore ends with "C".
            If objPartyMasetr.Sec194J = "Y" AndAlso objPartyMasetr.Section = "194J" Then
                objPartyMasetr.Reason = "B"
            End If
            If objPartyMasetr.PAN = "PANNOTAVBL" Or objPartyMasetr.PAN = "PANINVALID" Or objPartyMasetr.PAN = "PANAPPLIED" Then
                objPartyMasetr.Reason = "C"
            End If
            ' The connection is opened only when closed. After a successful call it stays open, so
            ' a batch of rows pays the open cost once.
            If connStatging.State = ConnectionState.Closed Then
                connStatging.Open()
            End If
            cmd.Connection = connStatging
            cmd.CommandText = "InsertFromStaging"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("arg_CompName", DatabaseName)
            cmd.Parameters.AddWithValue("arg_DeducteeCode", objPartyMasetr.DeducteeCode.Trim)
            cmd.Parameters.AddWithValue("arg_DeducteeName", objPartyMasetr.DeducteeName)
            cmd.Parameters.AddWithValue("arg_Section", objPartyMasetr.Section)
            cmd.Parameters.AddWithValue("arg_PAN", objPartyMasetr.PAN)
            cmd.Parameters.AddWithValue("arg_DocumentNo", objPartyMasetr.DocumentNo)
            ' The reason sent is "A" when a certificate number is present but no reason was set,
            ' and otherwise the trimmed reason. CertificateNo "X1" with Reason "" sends "A";
            ' Reason "B" sends "B". CertificateNo and Reason must not be Nothing, since Trim is
            ' called on both.
            cmd.Parameters.AddWithValue("arg_Reason", IIf(objPartyMasetr.CertificateNo.Trim.Length > 0 AndAlso objPartyMasetr.Reason.Trim.Length = 0, "A", objPartyMasetr.Reason.Trim))
            cmd.Parameters.AddWithValue("arg_CertificateNo", objPartyMasetr.CertificateNo.Trim)
            cmd.Parameters.AddWithValue("arg_PaymentAmount", objPartyMasetr.PaymentAmount)
            cmd.Parameters.AddWithValue("arg_PaymentDate", objPartyMasetr.PaymentDate)
            cmd.Parameters.AddWithValue("arg_Rate", objPartyMasetr.Rate)
            cmd.Parameters.AddWithValue("arg_TDS", objPartyMasetr.TDS)
            cmd.Parameters.AddWithValue("arg_Surcharge", objPartyMasetr.Surcharge)
            cmd.Parameters.AddWithValue("arg_Cess", objPartyMasetr.Cess)
            cmd.Parameters.AddWithValue("arg_TotalDeductedAmt", objPartyMasetr.TotalDeductedAmt)
            cmd.Parameters.AddWithValue("arg_IsModified", objPartyMasetr.IsModified)
            cmd.Parameters.AddWithValue("arg_VendorID", objPartyMasetr.VendorID)
            cmd.Parameters.AddWithValue("arg_Description", Desc)
            cmd.Parameters.AddWithValue("arg_PartyId", PartyId)
            cmd.Parameters.AddWithValue("arg_PartyIdWithSection", PartyIdWithSection)
            cmd.Parameters.AddWithValue("arg_SectionTaxRate", SectionTaxRate)
            ' The log line echoes the parameters in the procedure's order for CreateLogStaging. It
            ' prints Reason as stored on the object, not the derived "A" passed above.
            QryStr = "Parameter :'" & DatabaseName & "','" & objPartyMasetr.DeducteeCode & "','" & objPartyMasetr.DeducteeName & "','" & objPartyMasetr.Section & "','" & objPartyMasetr.PAN & "','" & objPartyMasetr.DocumentNo & "','" & objPartyMasetr.Reason & "','" _
              & objPartyMasetr.CertificateNo & "'," & objPartyMasetr.PaymentAmount & "," _
              & objPartyMasetr.PaymentDate & "," & objPartyMasetr.Rate & "," & objPartyMasetr.TDS & "," _
              & objPartyMasetr.Surcharge & "," & objPartyMasetr.Cess & "," & objPartyMasetr.TotalDeductedAmt & ",'" & objPartyMasetr.IsModified & "','" & objPartyMasetr.VendorID & "','" & Desc & "'," & PartyId & "," & PartyIdWithSection & "," & SectionTaxRate
            MSGDesc = "DBTransactionMySQL"
            MSGMethod = "ExecuteStagingProcedure"
            CreateLogStaging(QryStr, MSGDesc, MSGMethod)
            ' The scalar result is converted to a String and read with Val, so a non-numeric or
            ' empty result counts as 0. Only a result above 0 updates the caches; otherwise the
            ' method still returns True.
            resp = cmd.ExecuteScalar
            If Val(resp) > 0 Then
                Succ = True
                ' The caches change only when at least one id was missing before the call. If both
                ' were found, the procedure reused them and nothing is added.
                If PartyId = 0 OrElse PartyIdWithSection = 0 Then
                    ' The id is stored as text. Val("57") gives 57, stored as "57", and a later
                    ' lookup that concatenates the Double 57 also yields "57", so section keys
                    ' built here match those built at the top of the method.
                    Dim NewPartyID As String = Val(resp)
                    Dim Section As String = objPartyMasetr.Section
                    Dim Description As String = Desc
                    ' The Contains check on the raw PAN keeps a second Add of a real PAN away.
                    ' Hashtable.Add throws on a duplicate key, and such an exception would send
                    ' the call to the error handler.
                    If PartyId = 0 AndAlso Not (HS_glbParty.Contains(objPartyMasetr.PAN)) Then
                        If Trim(objPartyMasetr.PAN) = "PANNOTAVBL" Or Trim(objPartyMasetr.PAN) = "PANINVALID" = Not Trim(objPartyMasetr.PAN) = "PANAPPLIED" Then
                            HS_glbParty.Add(objPartyMasetr.PAN & objPartyMasetr.DeducteeName, NewPartyID)
                        Else
                            HS_glbParty.Add(objPartyMasetr.PAN, NewPartyID)
                        End If
                    End If
                    ' The new section key uses the fresh party id: id 57, section 194C and Desc
                    ' Contract are stored as "57194CContract" with the value "57".
                    If PartyIdWithSection = 0 AndAlso Not (HS_glbSection.Contains(NewPartyID & Section & Description)) Then
                        HS_glbSection.Add(NewPartyID & Section & Description, NewPartyID)
                    End If
                End If
                ' Every document that the procedure accepted is recorded once with the value 0, so
                ' the caller can tell which documents were pushed.
                If Not (HS_glb26Deduction.Contains(objPartyMasetr.DocumentNo)) Then
                    HS_glb26Deduction.Add(objPartyMasetr.DocumentNo, 0)
                End If
            End If
            ' Only the command is released; the shared connection stays open for the next row.
            cmd = Nothing
        Catch ex As Exception
            ' On failure the message and both connection strings are logged. The shared connection
            ' is then closed, disposed and set to Nothing, so the next call creates a new
            ' connection from connstrStaging. No cache entries are added for the failed row.
            MSGMethod = ex.Message
            MSGDesc = "DBTransactionMySQL"
            Msg = "ExecuteNonQuery"
            CreateLogStaging(MSGMethod, MSGDesc, Msg)
            QryStr = "connstrStaging=" & connstrStaging & ",connStatging = " & connStatging.ConnectionString
            MSGDesc = "DBTransactionMySQL"
            MSGMethod = "ExecuteNonQuery"
            CreateLogStaging(QryStr, MSGDesc, MSGMethod)
            If connStatging.State = ConnectionState.Open Then
                connStatging.Close()
            End If
            connStatging.Dispose()

            connStatging = Nothing
            Succ = False
        End Try
        Return Succ
    End Function
    ''' <summary>
    ''' Form 27 counterpart of ExecuteStagingProcedure, calling InsertFrom27Staging. It uses the
    ''' same party and section caching rules and the same error handling, and adds remittance and
    ''' address fields, the quarter, CompId, FYear and challan details. There is no 194J reason rule
    ''' here, and each stage is logged with a timestamp so the procedure's duration can be read from
    ''' the log.
    ''' </summary>
    Public Function Execute27StagingProcedure(ByVal objPartyMasetr As GST_Push27PartyMaster, ByVal FYear As Integer, ByVal DatabaseName As String, ByVal Desc As String, ByRef HS_glbParty As Hashtable, ByRef HS_glbSection As Hashtable, ByRef HS_glb27Deduction As Hashtable, ByVal SectionTaxRate As Double, ByVal CompId As Double) As Boolean
        ' The FFF format drops trailing zeros from fractions of a second, so the stamp reads like
        ' 20240105 14:03:07.12 or 20240105 14:03:07.
        Dim QryStr As String = "Start " & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF")
        Dim MSG As String = "DBTransactionMySQL"
        Dim method As String = "Execute27StagingProcedure"
        CreateLogStaging(QryStr, MSG, method)
        Dim Succ As Boolean = True
        Dim Obj As New ConnectionSTR()
        Dim sqlTxt As String
        Dim MSGDesc, MSGMethod As String

        If Me.connstrStaging = "" Then Me.connstrStaging = Obj.GetConnectionstr(FYear, "tdsstaging")
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        If connStatging Is Nothing Then
            Me.connStatging = New MySql.Data.MySqlClient.MySqlConnection(Me.connstrStaging)
        End If
        Dim resp As String = ""
        Dim PartyId As Double = 0
        Dim PartyIdWithSection As Double = 0
        Try
            If (Not HS_glbParty Is Nothing AndAlso HS_glbParty.Count > 0) Then
                If HS_glbParty.Contains(objPartyMasetr.PAN) AndAlso objPartyMasetr.PAN <> "PANNOTAVBL" AndAlso objPartyMasetr.PAN <> "PANINVALID" AndAlso objPartyMasetr.PAN <> "PANAPPLIED" Then
                    PartyId = HS_glbParty.Item(objPartyMasetr.PAN)
                ElseIf (objPartyMasetr.PAN = "PANNOTAVBL" Or objPartyMasetr.PAN = "PANINVALID" Or objPartyMasetr.PAN = "PANAPPLIED") AndAlso HS_glbParty.Contains(objPartyMasetr.PAN & objPartyMasetr.DeducteeName) Then
                    PartyId = HS_glbParty.Item(objPartyMasetr.PAN & objPartyMasetr.DeducteeName)
                End If
                If (Not HS_glbSection Is Nothing AndAlso HS_glbSection.Count > 0) AndAlso (PartyId > 0) Then
                    If HS_glbSection.Contains(PartyId & objPartyMasetr.Section & Desc) Then
                        PartyIdWithSection = HS_glbSection.Item(PartyId & objPartyMasetr.Section & Desc)
                    End If
                End If
            End If

            ' Placeholder PANs get reason "C", as in the form 26 path.
            If objPartyMasetr.PAN = "PANNOTAVBL" Or objPartyMasetr.PAN = "PANINVALID" Or objPartyMasetr.PAN = "PANAPPLIED" Then
                objPartyMasetr.Reason = "C"
            End If
            ' Numeric remittance codes "1" to "8" are replaced by their text; any other value
            ' passes through unchanged. The replacement changes the caller's object, so if the
            ' same object is sent again it already holds the text and is passed as is.
            If objPartyMasetr.Nature_Of_Remittance = "1" Then
                objPartyMasetr.Nature_Of_Remittance = "DIVIDEND"
            ElseIf objPartyMasetr.Nature_Of_Remittance = "2" Then
                objPartyMasetr.Nature_Of_Remittance = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES"
            ElseIf objPartyMasetr.Nature_Of_Remittance = "3" Then
                objPartyMasetr.Nature_Of_Remittance = "INTEREST PAYMENT"
            ElseIf objPartyMasetr.Nature_Of_Remittance = "4" Then
                objPartyMasetr.Nature_Of_Remittance = "INVESTMENT INCOME"
            ElseIf objPartyMasetr.Nature_Of_Remittance = "5" Then
                objPartyMasetr.Nature_Of_Remittance = "LONG TERM CAPITAL GAINS"
            ElseIf objPartyMasetr.Nature_Of_Remittance = "6" Then
                objPartyMasetr.Nature_Of_Remittance = "ROYALTY"
            ElseIf objPartyMasetr.Nature_Of_Remittance = "7" Then
                objPartyMasetr.Nature_Of_Remittance = "SHORT TERM CAPITAL GAINS"
            ElseIf objPartyMasetr.Nature_Of_Remittance = "8" Then
                objPartyMasetr.Nature_Of_Remittance = "OTHER INCOME / OTHER (NOT IN THE NATURE OF INCOME)"
            End If
            If connStatging.State = ConnectionState.Closed Then
                connStatging.Open()
            End If
            method = "Party Check done. " & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF")
            MSG = "DBTransactionMySQL"
            QryStr = "Execute27StagingProcedure"
            CreateLogStaging(method, MSG, QryStr)
            cmd.Connection = connStatging
            cmd.CommandText = "InsertFrom27Staging"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("arg_CompName", DatabaseName)
            cmd.Parameters.AddWithValue("arg_DeducteeCode", objPartyMasetr.DeducteeCode)
            cmd.Parameters.AddWithValue("arg_DeducteeName", objPartyMasetr.DeducteeName)
            cmd.Parameters.AddWithValue("arg_Section", objPartyMasetr.Section)
            cmd.Parameters.AddWithValue("arg_PAN", objPartyMasetr.PAN)
            cmd.Parameters.AddWithValue("arg_DocumentNo", objPartyMasetr.DocumentNo)
            cmd.Parameters.AddWithValue("arg_Reason", IIf(objPartyMasetr.CertificateNo.Trim.Length > 0 AndAlso objPartyMasetr.Reason.Trim.Length = 0, "A", objPartyMasetr.Reason.Trim))
            cmd.Parameters.AddWithValue("arg_CertificateNo", objPartyMasetr.CertificateNo.Trim)
            cmd.Parameters.AddWithValue("arg_PaymentAmount", objPartyMasetr.PaymentAmount)
            cmd.Parameters.AddWithValue("arg_PaymentDate", objPartyMasetr.PaymentDate)
            cmd.Parameters.AddWithValue("arg_Rate", objPartyMasetr.Rate)
            cmd.Parameters.AddWithValue("arg_TDS", objPartyMasetr.TDS)
            cmd.Parameters.AddWithValue("arg_Surcharge", objPartyMasetr.Surcharge)
            cmd.Parameters.AddWithValue("arg_Cess", objPartyMasetr.Cess)
            cmd.Parameters.AddWithValue("arg_TotalDeductedAmt", objPartyMasetr.TotalDeductedAmt)
            cmd.Parameters.AddWithValue("arg_GrossingUpIndicator", objPartyMasetr.GrossingUpIndicator)
            cmd.Parameters.AddWithValue("arg_Nature_Of_Remittance", objPartyMasetr.Nature_Of_Remittance)
            cmd.Parameters.AddWithValue("arg_TDS_as_per_IT_Act_and_DTAA", objPartyMasetr.TDS_as_per_IT_Act_and_DTAA)
            cmd.Parameters.AddWithValue("arg_Unique_ackno_of_the_form_15CA", objPartyMasetr.Unique_ackno_of_the_form_15CA)
            cmd.Parameters.AddWithValue("arg_Flat_Door_Block_No", objPartyMasetr.Flat_Door_Block_No)
            cmd.Parameters.AddWithValue("arg_Name_of_Premises", objPartyMasetr.Name_of_Premises)
            cmd.Parameters.AddWithValue("arg_Road_Street_Lane", objPartyMasetr.Road_Street_Lane)
            cmd.Parameters.AddWithValue("arg_Area_Locality", objPartyMasetr.Area_Locality)
            cmd.Parameters.AddWithValue("arg_Town_District_City", objPartyMasetr.Town_District_City)
            cmd.Parameters.AddWithValue("arg_State", objPartyMasetr.State)
            ' The country is uppercased both for the parameter and for the log line below; a
            ' Nothing country throws here and lands in the error handler.
            cmd.Parameters.AddWithValue("arg_Country_to_which_remittance_is_made", objPartyMasetr.Country_to_which_remittance_is_made.ToUpper)
            cmd.Parameters.AddWithValue("arg_PIN", objPartyMasetr.PIN)
            cmd.Parameters.AddWithValue("arg_EmailId", objPartyMasetr.EmailId)
            cmd.Parameters.AddWithValue("arg_Contact_No", objPartyMasetr.Contact_No)
            cmd.Parameters.AddWithValue("arg_Tax_Identification_No_Unique_Identification_No", objPartyMasetr.Tax_Identification_No_Unique_Identification_No)
            cmd.Parameters.AddWithValue("arg_IsModified", objPartyMasetr.IsModified)
            cmd.Parameters.AddWithValue("arg_VendorID", objPartyMasetr.VendorID)
            cmd.Parameters.AddWithValue("arg_Description", Desc)
            cmd.Parameters.AddWithValue("arg_PartyId", PartyId)
            cmd.Parameters.AddWithValue("arg_PartyIdWithSection", PartyIdWithSection)
            ' The quarter comes from the integer PaymentDate and the entity's own Fyear, not the
            ' FYear argument. GetQuarter writes its own log line and is called again for the log
            ' string, so each row logs the quarter twice.
            cmd.Parameters.AddWithValue("arg_Quarter", GetQuarter(objPartyMasetr.PaymentDate, objPartyMasetr.Fyear))
            cmd.Parameters.AddWithValue("arg_SectionTaxRate", SectionTaxRate)
            cmd.Parameters.AddWithValue("arg_CompId", CompId)
            cmd.Parameters.AddWithValue("arg_FYear", FYear)
            cmd.Parameters.AddWithValue("arg_ChallanDetails", objPartyMasetr.ChallanDetails)
            ' The log string lists the values in parameter order separated by plain commas, with
            ' no quoting. A comma inside a name or address therefore shifts the apparent columns
            ' when the log is read.
            QryStr = ""
            QryStr = QryStr & DatabaseName & ","
            QryStr = QryStr & objPartyMasetr.DeducteeCode & ","
            QryStr = QryStr & objPartyMasetr.DeducteeName & ","
            QryStr = QryStr & objPartyMasetr.Section & ","
            QryStr = QryStr & objPartyMasetr.PAN & ","
            QryStr = QryStr & objPartyMasetr.DocumentNo & ","
            QryStr = QryStr & IIf(objPartyMasetr.CertificateNo.Trim.Length > 0 AndAlso objPartyMasetr.Reason.Trim.Length = 0, "A", objPartyMasetr.Reason.Trim) & ","
            QryStr = QryStr & objPartyMasetr.CertificateNo.Trim & ","
            QryStr = QryStr & objPartyMasetr.PaymentAmount & ","
            QryStr = QryStr & objPartyMasetr.PaymentDate & ","
            QryStr = QryStr & objPartyMasetr.Rate & ","
            QryStr = QryStr & objPartyMasetr.TDS & ","
            QryStr = QryStr & objPartyMasetr.Surcharge & ","
            QryStr = QryStr & objPartyMasetr.Cess & ","
            QryStr = QryStr & objPartyMasetr.TotalDeductedAmt & ","
            QryStr = QryStr & objPartyMasetr.GrossingUpIndicator & ","
            QryStr = QryStr & objPartyMasetr.Nature_Of_Remittance & ","
            QryStr = QryStr & objPartyMasetr.TDS_as_per_IT_Act_and_DTAA & ","
            QryStr = QryStr & objPartyMasetr.Unique_ackno_of_the_form_15CA & ","
            QryStr = QryStr & objPartyMasetr.Flat_Door_Block_No & ","
            QryStr = QryStr & objPartyMasetr.Name_of_Premises & ","
            QryStr = QryStr & objPartyMasetr.Road_Street_Lane & ","
            QryStr = QryStr & objPartyMasetr.Area_Locality & ","
            QryStr = QryStr & objPartyMasetr.Town_District_City & ","
            QryStr = QryStr & objPartyMasetr.State & ","
            QryStr = QryStr & objPartyMasetr.Country_to_which_remittance_is_made.ToUpper & ","
            QryStr = QryStr & objPartyMasetr.PIN & ","
            QryStr = QryStr & objPartyMasetr.EmailId & ","
            QryStr = QryStr & objPartyMasetr.Contact_No & ","
            QryStr = QryStr & objPartyMasetr.Tax_Identification_No_Unique_Identification_No & ","
            QryStr = QryStr & objPartyMasetr.IsModified & ","
            QryStr = QryStr & objPartyMasetr.VendorID & ","
            QryStr = QryStr & Desc & ","
            QryStr = QryStr & PartyId & ","
            QryStr = QryStr & PartyIdWithSection & ","
            QryStr = QryStr & GetQuarter(objPartyMasetr.PaymentDate, objPartyMasetr.Fyear) & ","
            QryStr = QryStr & SectionTaxRate & ","
            QryStr = QryStr & CompId & ","
            QryStr = QryStr & FYear & ","
            QryStr = QryStr & objPartyMasetr.ChallanDetails


            MSGDesc = "DBTransactionMySQL"
            MSGMethod = "Execute27StagingProcedure"
            CreateLogStaging(QryStr, MSGDesc, MSGMethod)
            ' The timestamps just before and after ExecuteScalar bracket the stored procedure
            ' alone, apart from parameter setup and cache work.
            MSGMethod = "Before comm.ExecuteScalar() " & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF")
            MSGDesc = "DBTransactionMySQL"
            MSG = "Execute27StagingProcedure"
            CreateLogStaging(MSGMethod, MSGDesc, MSG)
            resp = cmd.ExecuteScalar()
            MSGMethod = "After comm.ExecuteScalar() " & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF")
            MSGDesc = "DBTransactionMySQL"
            MSG = "Execute27StagingProcedure"
            CreateLogStaging(MSGMethod, MSGDesc, MSG)
            ' Same response rule as the form 26 path: only a numeric result above 0 updates the
            ' caches.
            If Val(resp) > 0 Then
                Succ = True
                If PartyId = 0 OrElse PartyIdWithSection = 0 Then
                    Dim NewPartyID As String = Val(resp)
                    Dim Section As String = objPartyMasetr.Section
                    Dim Description As String = Desc
                    If PartyId = 0 AndAlso Not (HS_glbParty.Contains(objPartyMasetr.PAN)) Then
                        If Trim(objPartyMasetr.PAN) = "PANNOTAVBL" Or Trim(objPartyMasetr.PAN) = "PANINVALID" = Not Trim(objPartyMasetr.PAN) = "PANAPPLIED" Then
                            HS_glbParty.Add(objPartyMasetr.PAN & objPartyMasetr.DeducteeName, NewPartyID)
                        Else
                            HS_glbParty.Add(objPartyMasetr.PAN, NewPartyID)
                        End If
                    End If
                    If PartyIdWithSection = 0 AndAlso Not (HS_glbSection.Contains(NewPartyID & Section & Description)) Then
                        HS_glbSection.Add(NewPartyID & Section & Description, NewPartyID)
                    End If
                End If
                ' Accepted documents are recorded in the form 27 document table passed in by the
                ' caller.
                If Not (HS_glb27Deduction.Contains(objPartyMasetr.DocumentNo)) Then
                    HS_glb27Deduction.Add(objPartyMasetr.DocumentNo, 0)
                End If
            End If
            ' The finish line is logged only on success; failures log through the handler below
            ' instead.
            cmd = Nothing
            MSGMethod = "Finish " & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF")
            MSGDesc = "DBTransactionMySQL"
            MSG = "Execute27StagingProcedure"
            CreateLogStaging(MSGMethod, MSGDesc, MSG)
        Catch ex As Exception
            MSGMethod = ex.Message
            MSGDesc = "DBTransactionMySQL"
            MSG = "ExecuteNonQuery"
            CreateLogStaging(MSGMethod, MSGDesc, MSG)
            MSGMethod = "connstrStaging=" & connstrStaging & ",connStatging = " & connStatging.ConnectionString
            MSGDesc = "DBTransactionMySQL"
            MSG = "ExecuteNonQuery"
            CreateLogStaging(MSGMethod, MSGDesc, MSG)
            If connStatging.State = ConnectionState.Open Then
                connStatging.Close()
            End If
            connStatging.Dispose()

            connStatging = Nothing
            Succ = False
        End Try
        Return Succ
    End Function
    ''' <summary>
    ''' Form 27EQ counterpart for collections, calling InsertFrom28Staging with collectee,
    ''' collection amount and TCS fields. It uses the same caching, response and error rules as the
    ''' other two staging methods. The party cache key for placeholder PANs uses CollecteeName in
    ''' place of DeducteeName.
    ''' </summary>
    Public Function Execute28StagingProcedure(ByVal objPartyMasetr As Entity.GST_Push28PartyMaster, ByVal FYear As Integer, ByVal DatabaseName As String, ByVal Desc As String, ByRef HS_glbParty As Hashtable, ByRef HS_glbSection As Hashtable, ByRef HS_glb28Deduction As Hashtable, ByVal SectionTaxRate As Double) As Boolean
        Dim Succ As Boolean = True
        Dim Obj As New ConnectionSTR()
        Dim sqlTxt As String
        Dim Msg, MSGDesc, MSGMethod, QryStr As String

        If Me.connstrStaging = "" Then Me.connstrStaging = Obj.GetConnectionstr(FYear, "tdsstaging")
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        If connStatging Is Nothing Then
            Me.connStatging = New MySql.Data.MySqlClient.MySqlConnection(Me.connstrStaging)
        End If
        Dim resp As String = ""
        Dim PartyId As Double = 0
        Dim PartyIdWithSection As Double = 0
        Try
            If (Not HS_glbParty Is Nothing AndAlso HS_glbParty.Count > 0) Then
                If HS_glbParty.Contains(objPartyMasetr.PAN) AndAlso objPartyMasetr.PAN <> "PANNOTAVBL" AndAlso objPartyMasetr.PAN <> "PANINVALID" AndAlso objPartyMasetr.PAN <> "PANAPPLIED" Then
                    PartyId = HS_glbParty.Item(objPartyMasetr.PAN)
                ElseIf (objPartyMasetr.PAN = "PANNOTAVBL" Or objPartyMasetr.PAN = "PANINVALID" Or objPartyMasetr.PAN = "PANAPPLIED") AndAlso HS_glbParty.Contains(objPartyMasetr.PAN & objPartyMasetr.CollecteeName) Then
                    PartyId = HS_glbParty.Item(objPartyMasetr.PAN & objPartyMasetr.CollecteeName)
                End If
                If (Not HS_glbSection Is Nothing AndAlso HS_glbSection.Count > 0) AndAlso (PartyId > 0) Then
                    If HS_glbSection.Contains(PartyId & objPartyMasetr.Section & Desc) Then
                        PartyIdWithSection = HS_glbSection.Item(PartyId & objPartyMasetr.Section & Desc)
                    End If
                End If
            End If

            If objPartyMasetr.PAN = "PANNOTAVBL" Or objPartyMasetr.PAN = "PANINVALID" Or objPartyMasetr.PAN = "PANAPPLIED" Then
                objPartyMasetr.Reason = "C"
            End If
            ' A "Y" flag becomes the word "Yes" on the caller's object; any other value, including
            ' "N", is sent unchanged.
            If objPartyMasetr.Is_Collectee_NonResident = "Y" Then
                objPartyMasetr.Is_Collectee_NonResident = "Yes"
            End If
            If objPartyMasetr.Is_Permanent_Establishment_in_India = "Y" Then
                objPartyMasetr.Is_Permanent_Establishment_in_India = "Yes"
            End If
            If connStatging.State = ConnectionState.Closed Then
                connStatging.Open()
            End If
            cmd.Connection = connStatging
            cmd.CommandText = "InsertFrom28Staging"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("arg_CompName", DatabaseName)
            cmd.Parameters.AddWithValue("arg_CollecteeCode", objPartyMasetr.CollecteeCode)
            cmd.Parameters.AddWithValue("arg_CollecteeName", objPartyMasetr.CollecteeName)
            cmd.Parameters.AddWithValue("arg_Section", objPartyMasetr.Section)
            cmd.Parameters.AddWithValue("arg_PAN", objPartyMasetr.PAN)
            cmd.Parameters.AddWithValue("arg_DocumentNo", objPartyMasetr.DocumentNo)
            cmd.Parameters.AddWithValue("arg_Reason", IIf(objPartyMasetr.CertificateNo.Trim.Length > 0 AndAlso objPartyMasetr.Reason.Trim.Length = 0, "A", objPartyMasetr.Reason.Trim))
            cmd.Parameters.AddWithValue("arg_CertificateNo", objPartyMasetr.CertificateNo.Trim)
            cmd.Parameters.AddWithValue("arg_CollectAmount", objPartyMasetr.CollectAmount)
            cmd.Parameters.AddWithValue("arg_CollectDate", objPartyMasetr.CollectDate)
            cmd.Parameters.AddWithValue("arg_Rate", objPartyMasetr.Rate)
            cmd.Parameters.AddWithValue("arg_TCS", objPartyMasetr.TCS)
            cmd.Parameters.AddWithValue("arg_Surcharge", objPartyMasetr.Surcharge)
            cmd.Parameters.AddWithValue("arg_Cess", objPartyMasetr.Cess)
            cmd.Parameters.AddWithValue("arg_TotalCollectedAmt", objPartyMasetr.TotalCollectedAmt)
            cmd.Parameters.AddWithValue("arg_GrossingUpIndicator", objPartyMasetr.GrossingUpIndicator)
            cmd.Parameters.AddWithValue("arg_Is_Collectee_NonResident", objPartyMasetr.Is_Collectee_NonResident)
            cmd.Parameters.AddWithValue("arg_Is_Permanent_Establishment_in_India", objPartyMasetr.Is_Permanent_Establishment_in_India)
            cmd.Parameters.AddWithValue("arg_IsModified", objPartyMasetr.IsModified)
            cmd.Parameters.AddWithValue("arg_VendorID", objPartyMasetr.VendorID)
            cmd.Parameters.AddWithValue("arg_Description", Desc)
            cmd.Parameters.AddWithValue("arg_PartyId", PartyId)
            cmd.Parameters.AddWithValue("arg_PartyIdWithSection", PartyIdWithSection)
            ' The quarter is derived from the collection date rather than a payment date, using
            ' the entity's Fyear.
            cmd.Parameters.AddWithValue("arg_Quarter", GetQuarter(objPartyMasetr.CollectDate, objPartyMasetr.Fyear))
            cmd.Parameters.AddWithValue("arg_SectionTaxRate", SectionTaxRate)
            ' The log line echoes the parameters in procedure order, including the quarter, which
            ' adds one more GetQuarter log entry per row.
            QryStr = "Parameter :'" & DatabaseName & "','" & objPartyMasetr.CollecteeCode & "','" & objPartyMasetr.CollecteeName & "','" & objPartyMasetr.Section & "','" & objPartyMasetr.PAN & "','" & objPartyMasetr.DocumentNo & "','" & objPartyMasetr.Reason & "','" _
              & objPartyMasetr.CertificateNo & "'," & objPartyMasetr.CollectAmount & "," _
              & objPartyMasetr.CollectDate & "," & objPartyMasetr.Rate & "," & objPartyMasetr.TCS & "," _
              & objPartyMasetr.Surcharge & "," & objPartyMasetr.Cess & "," & objPartyMasetr.TotalCollectedAmt & ",'" _
              & objPartyMasetr.GrossingUpIndicator & "','" & objPartyMasetr.Is_Collectee_NonResident & "','" _
              & objPartyMasetr.Is_Permanent_Establishment_in_India & "','" _
              & objPartyMasetr.IsModified & "','" & objPartyMasetr.VendorID & "','" & Desc & "'," & PartyId & "," & PartyIdWithSection & "','" _
              & GetQuarter(objPartyMasetr.CollectDate, objPartyMasetr.Fyear) & "," & SectionTaxRate
            MSGDesc = "DBTransactionMySQL"
            MSGMethod = "Execute27StagingProcedure"
            CreateLogStaging(QryStr, MSGDesc, MSGMethod)
            resp = cmd.ExecuteScalar
            If Val(resp) > 0 Then
                Succ = True
                If PartyId = 0 OrElse PartyIdWithSection = 0 Then
                    Dim NewPartyID As String = Val(resp)
                    Dim Section As String = objPartyMasetr.Section
                    Dim Description As String = Desc
                    If PartyId = 0 AndAlso Not (HS_glbParty.Contains(objPartyMasetr.PAN)) Then
                        If Trim(objPartyMasetr.PAN) = "PANNOTAVBL" Or Trim(objPartyMasetr.PAN) = "PANINVALID" = Not Trim(objPartyMasetr.PAN) = "PANAPPLIED" Then
                            HS_glbParty.Add(objPartyMasetr.PAN & objPartyMasetr.CollecteeName, NewPartyID)
                        Else
                            HS_glbParty.Add(objPartyMasetr.PAN, NewPartyID)
                        End If
                    End If
                    If PartyIdWithSection = 0 AndAlso Not (HS_glbSection.Contains(NewPartyID & Section & Description)) Then
                        HS_glbSection.Add(NewPartyID & Section & Description, NewPartyID)
                    End If
                End If
                If Not (HS_glb28Deduction.Contains(objPartyMasetr.DocumentNo)) Then
                    HS_glb28Deduction.Add(objPartyMasetr.DocumentNo, 0)
                End If
            End If
            cmd = Nothing
        Catch ex As Exception
            MSGMethod = ex.Message
            MSGDesc = "DBTransactionMySQL"
            Msg = "ExecuteNonQuery"
            CreateLogStaging(MSGMethod, MSGDesc, Msg)
            MSGMethod = "connstrStaging=" & connstrStaging & ",connStatging = " & connStatging.ConnectionString
            MSGDesc = "DBTransactionMySQL"
            Msg = "ExecuteNonQuery"
            CreateLogStaging(MSGMethod, MSGDesc, Msg)
            If connStatging.State = ConnectionState.Open Then
                connStatging.Close()
            End If
            connStatging.Dispose()

            connStatging = Nothing
            Succ = False
        End Try
        Return Succ
    End Function
    ''' <summary>
    ''' Writes one challan into the company database through a chain of separate statements, each on
    ''' its own connection and not in one transaction. In order it may delete section-wise rows and
    ''' insert a Multiple section row, then inserts or updates TaxDeducted, replaces the
    ''' TaxDeductedExt row, and replaces the challanutilised row when there is excess. A failure
    ''' part way leaves the earlier statements in place.
    ''' </summary>
    Public Function ExecuteChallanStaging(ByVal objChallanMaster As Entity.Entity_PushChallanMaster, ByVal FYear As Integer, ByVal DatabaseName As String, ByVal dsSection As System.Data.DataSet, ByVal dsChallan As System.Data.DataSet) As Boolean
        Dim Succ As Boolean = True
        Dim Depid As Double = 0
        Dim sqlText As String = ""
        Dim DalcGeneral As New DALC_General
        Dim DalcReport As New DALC_GetDataSet
        Dim DepositId As Double = 0
        Dim SectionCode As String = ""
        ' Every challan written here is stored with payment type 5.
        Dim typeofpayment As Int16 = 5
        Dim challandeposit As Boolean = False
        Dim TDsunder As String = ""
        ' Form labels are normalised to the numbers used in the tables: "26Q" or "26 Q" gives
        ' "26", "24Q" gives "24", "27Q" gives "27", and "27EQ" or "27 EQ" gives "28". Any other
        ' label is kept trimmed.
        Dim Form As String = objChallanMaster.Form.Trim
        If objChallanMaster.Form.Trim = "26Q" OrElse objChallanMaster.Form.Trim = "26 Q" Then
            Form = "26"
        ElseIf objChallanMaster.Form.Trim = "24Q" OrElse objChallanMaster.Form.Trim = "24 Q" Then
            Form = "24"
        ElseIf objChallanMaster.Form.Trim = "27Q" OrElse objChallanMaster.Form.Trim = "27 Q" Then
            Form = "27"
        ElseIf objChallanMaster.Form.Trim = "27EQ" Or objChallanMaster.Form.Trim = "27 EQ" Then
            Form = "28"
        End If

        Try
            Dim Sectionpaymentsection As String = ""
            ' For a modified challan, the existing TaxDeducted row is found by DocumentNo in the
            ' caller's dsChallan. Its SerialNo is reused as Depid so the row is updated rather
            ' than inserted. dsChallan must then contain a TaxDeducted table, or the lookup throws
            ' and the method returns False.
            If objChallanMaster.IsModified.Trim = "Y" Then
                'update
                Dim dr As DataRow() = dsChallan.Tables("TaxDeducted").Select("DocumentNo='" & CStr(objChallanMaster.DocumentNo).Replace("'", "''") & "'")
                If dr.Length > 0 Then
                    Depid = Val(dr(0).Item("SerialNo"))
                    DepositId = Val(dr(0).Item("DepositId"))
                End If
                ' The section-wise rows tied to the old deposit are removed before rewriting. A
                ' new row is inserted only below, when the section is blank.
                If DepositId > 0 Then
                    DalcGeneral.ExecuteNonQuery("delete from SecwiseTaxdeducted where DepositId=" & DepositId, FYear, DatabaseName)

                End If

            End If
            ' With a section given, its description from dsSection's SectionDetail table fills
            ' TDSUnder. If no row matches, TDSUnder stays empty and the challan is still written.
            If Not String.IsNullOrEmpty(objChallanMaster.Section.Trim) Then
                SectionCode = objChallanMaster.Section
                If Not dsSection Is Nothing AndAlso (dsSection.Tables.Count > 0) AndAlso Not dsSection.Tables("SectionDetail") Is Nothing AndAlso dsSection.Tables("SectionDetail").Rows.Count > 0 Then
                    Dim dr() As DataRow = dsSection.Tables("SectionDetail").Select("TaxSection='" & CStr(objChallanMaster.Section).Replace("'", "''") & "'")
                    If dr.Length > 0 Then
                        TDsunder = dr(0).Item("Description").ToString()
                        Sectionpaymentsection = "1"
                    End If

                End If
            Else
                ' With no section, the challan is filed under a Multiple code built from the form:
                ' "26" gives "Multiple26Q", and "28" gives "Multiple28Q", which is renamed to
                ' "Multiple27EQ".
                Sectionpaymentsection = "2"
                SectionCode = "Multiple" & Form & "Q"
                If SectionCode = "Multiple28Q" Then
                    SectionCode = "Multiple27EQ"
                End If
                ' The next deposit id is the table maximum plus one. When the table is empty and
                ' the max comes back null, Val reads it as 0 and the first id is 1. For a modified
                ' challan this replaces the DepositId found in dsChallan.
                sqlText = "Select max(sno) from SecwiseTaxdeducted"
                DepositId = Val(NullCheckString(DalcGeneral.ExecuteScalar(sqlText, FYear, DatabaseName)))

                DepositId = DepositId + 1
                ' sno and DepositId receive the same new number; only the form travels as a
                ' parameter.
                sqlText = "Insert into SecwiseTaxdeducted(sno,Form,Sectionoption,DepositId) values(" & DepositId & ",?Form," & Sectionpaymentsection & "," & DepositId & ")"
                Dim SecwiseParams As New Dictionary(Of String, Object)
                SecwiseParams.Add("?Form", Form)
                ExecuteNonQueryWithParameters(sqlText, SecwiseParams, FYear, DatabaseName)
            End If
            ' These named parameters, with the ? prefix, are shared by both the insert and the
            ' update text below; each is bound by name in ExecuteNonQueryWithParameters.
            Dim ChallanParams As New Dictionary(Of String, Object)
            ChallanParams.Add("?TDSUnder", TDsunder)
            ChallanParams.Add("?TaxSection", SectionCode)
            ChallanParams.Add("?BranchCode", objChallanMaster.BSRCode)
            ChallanParams.Add("?BankChallanNo", objChallanMaster.ChallanNo)
            ChallanParams.Add("?ChallanDate", objChallanMaster.ChallanDate)
            ChallanParams.Add("?Form", Form)
            ChallanParams.Add("?Quater", objChallanMaster.Quarter)
            ' A new challan takes the next SerialNo, the current maximum plus one, in the same way
            ' as the deposit id above.
            If Depid = 0 Then
                Depid = Val(NullCheckString(DalcGeneral.ExecuteScalar("Select max(SerialNo) from TaxDeducted", FYear, DatabaseName)))

                Depid = Depid + 1
                ' Amounts are rounded to whole rupees with Math.Round, which rounds halves to
                ' even: 12.5 becomes 12 and 13.5 becomes 14. The & "" guard turns a Nothing total
                ' into an empty string, which Val reads as 0. TotalTaxAmt and AmountDeducted both
                ' receive the rounded total.
                sqlText = "insert into TaxDeducted(SerialNo,TDSUnder,TaxSection,InterestAmt,TotalTaxAmt,BankName,BankState,BranchName,BranchCode,BankChallanNo,DateOfPayment,Form,Quater,CashOrChq,othBankName,othBranch,othChqNo,othChqDate,RateAmount,SurchargeAmount,CessAmount,Others,BookEntry,CompanyFlag,AmountDeducted, typeofpayment, DepositId)values(" & Depid & ",?TDSUnder,?TaxSection," & Math.Round(Val(objChallanMaster.Interest), 0) & "," & Math.Round(Val(objChallanMaster.TotalChallanAmt & ""), 0) & ",'','','',?BranchCode,?BankChallanNo,?ChallanDate,?Form,?Quater,'','','','',?ChallanDate," & Math.Round(Val(objChallanMaster.TDS), 0) & "," & Math.Round(Val(objChallanMaster.Surcharge), 0) & "," & Math.Round(Val(objChallanMaster.Cess), 0) & "," & Math.Round(Val(objChallanMaster.Others), 0) & ",'N','0'," & Math.Round(Val(objChallanMaster.TotalChallanAmt & ""), 0) & " ," & Val(typeofpayment) & "," & DepositId & ")"
            Else
                ' The update writes the same columns as the insert, keyed by the SerialNo found
                ' for the modified document.
                sqlText = "Update TaxDeducted set TDSUnder=?TDSUnder,TaxSection=?TaxSection,InterestAmt=" & Math.Round(Val(objChallanMaster.Interest), 0) & ",TotalTaxAmt=" & Math.Round(Val(objChallanMaster.TotalChallanAmt & ""), 0) & " ,BankName='',BankState='',BranchName='',BranchCode=?BranchCode,BankChallanNo=?BankChallanNo,DateOfPayment=?ChallanDate,Form=?Form,Quater=?Quater,CashOrChq='',othBankName='',othBranch='',othChqNo='',othChqDate=?ChallanDate,RateAmount=" & Math.Round(Val(objChallanMaster.TDS), 0) & ",SurchargeAmount=" & Math.Round(Val(objChallanMaster.Surcharge), 0) & ",CessAmount=" & Math.Round(Val(objChallanMaster.Cess), 0) & ",Others=" & Math.Round(Val(objChallanMaster.Others), 0) & ",BookEntry='N',CompanyFlag='0',AmountDeducted=" & Math.Round(Val(objChallanMaster.TotalChallanAmt & ""), 0) & ", typeofpayment=" & Val(typeofpayment) & ", DepositId=" & DepositId & " where SerialNo=" & Depid
            End If
            challandeposit = ExecuteNonQueryWithParameters(sqlText, ChallanParams, FYear, DatabaseName)
            ' The extension row is deleted and re-inserted so each SerialNo keeps exactly one
            ' TaxDeductedExt row. The delete runs even if the TaxDeducted statement failed.
            DalcGeneral.ExecuteNonQuery("delete from TaxDeductedExt where SerialNo = " & Depid & "", FYear, DatabaseName)
            sqlText = "Insert into TaxDeductedExt(SerialNo,Latefee,Form,Quater,DocumentNo,StagingStatus) values(" & Depid & ",?Latefee,?Form,?Quater,?DocumentNo,1)"
            Dim ExtParams As New Dictionary(Of String, Object)
            ExtParams.Add("?Latefee", objChallanMaster.LateFee)
            ExtParams.Add("?Form", Form)
            ExtParams.Add("?Quater", objChallanMaster.Quarter)
            ExtParams.Add("?DocumentNo", objChallanMaster.DocumentNo)
            ' Each later insert runs only if everything before it succeeded, and challandeposit
            ' carries the combined result to the return value.
            If challandeposit Then
                challandeposit = ExecuteNonQueryWithParameters(sqlText, ExtParams, FYear, DatabaseName)
            End If

            ' Utilisation is rewritten only when there is excess in this deposit or carried from
            ' earlier; otherwise any existing challanutilised row for this challan is left
            ' untouched.
            If objChallanMaster.Excess_Deposit > 0 Or objChallanMaster.Previous_Excess > 0 Then
                DalcGeneral.ExecuteNonQuery("delete from challanutilised where ChallanId = " & Depid & "", FYear, DatabaseName)
                Dim ChUtilId As Double = 0
                ' The next utilisation id is the maximum that GetMaxID reports, plus one.
                ChUtilId = DalcGeneral.GetMaxID("Select max(ID) from ChallanUtilised", "ChallanUtilised", FYear, DatabaseName)
                ChUtilId = ChUtilId + 1
                sqlText = "Insert into challanutilised(ID,ChallanId,ChallanDate,UnutilisedAmt,PrevUtilisedAmt,TotalAmount,Quater) values(" & ChUtilId & "," & Depid & ",?ChallanDate,?UnutilisedAmt,?PrevUtilisedAmt,?TotalAmount,?Quater)"
                Dim UtilParams As New Dictionary(Of String, Object)
                UtilParams.Add("?ChallanDate", objChallanMaster.ChallanDate)
                UtilParams.Add("?UnutilisedAmt", objChallanMaster.Excess_Deposit)
                UtilParams.Add("?PrevUtilisedAmt", objChallanMaster.Previous_Excess)
                UtilParams.Add("?TotalAmount", objChallanMaster.TotalChallanAmt_IncludingExcess)
                UtilParams.Add("?Quater", objChallanMaster.Quarter)
                If challandeposit Then
                    challandeposit = ExecuteNonQueryWithParameters(sqlText, UtilParams, FYear, DatabaseName)
                End If
            End If
            ' True only when the TaxDeducted write and every insert that ran after it succeeded.
            Succ = challandeposit

        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim MSGDesc As String = "DBTransactionMySQL"
            Dim Method As String = "ExecuteNonQuery"
            CreateLogStaging(Msg, MSGDesc, Method)
            Succ = False
        End Try
        Return Succ
    End Function
    ''' <summary>
    ''' Runs one text statement with named parameters on its own connection. It returns False once
    ''' the message has been logged. The Finally block closes the connection on both paths.
    ''' </summary>
    Private Function ExecuteNonQueryWithParameters(ByVal SqlStr As String, ByVal Params As Dictionary(Of String, Object), ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim Succ As Boolean = True
        Dim Obj As New ConnectionSTR()
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(Obj.GetConnectionstr(FYear, DatabaseName))
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(SqlStr, conn)
        Try
            ' Each dictionary key is used as the parameter name exactly as given, so keys must
            ' carry the same ? prefix used in the SQL text.
            For Each ky As String In Params.Keys
                cmd.Parameters.AddWithValue(ky, Params(ky))
            Next
            cmd.CommandType = CommandType.Text
            conn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreateLog(ex.Message, "DBTransactionMySQL", "ExecuteNonQuery")
            Succ = False
        Finally
            If conn.State = ConnectionState.Open Then conn.Close()
        End Try
        Return Succ
    End Function
    ''' <summary>
    ''' Maps a yyyymmdd integer date to an April-to-March quarter of financial year FYear. With
    ''' FYear 2023, 20230815 gives "Q2" and 20240210 gives "Q4". A date outside 1 April 2023 to 31
    ''' March 2024 gives "", and the result is logged on every call.
    ''' </summary>
    Public Function GetQuarter(ByRef paymentdate As Integer, ByVal FYear As Integer) As String
        Dim Quarter As String = ""
        Dim paydate As Date
        paydate = GetNumberDate(paymentdate)
        paydate = Format(paydate, "dd/MMM/yyyy")
        ' GetNumberDate returns midnight and the upper bounds are midnight of the last day, so
        ' that day is still included: 20230630 is Q1 and 20230701 is Q2.
        If paydate >= CDate("1/Apr/" & FYear) And paydate <= CDate("30/Jun/" & FYear) Then
            Quarter = "Q1"
        ElseIf paydate >= CDate("1/Jul/" & FYear) And paydate <= CDate("30/Sep/" & FYear) Then
            Quarter = "Q2"
        ElseIf paydate >= CDate("1/Oct/" & FYear) And paydate <= CDate("31/Dec/" & FYear) Then
            Quarter = "Q3"
        ElseIf paydate >= CDate("1/Jan/" & Val(FYear + 1)) And paydate <= CDate("31/Mar/" & Val(FYear + 1)) Then
            Quarter = "Q4"
        End If
        Dim Msg, MSGDesc, MSGMethod As String
        MSGMethod = "GetQuarter = " & Quarter & " " & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF")
        MSGDesc = "DBTransactionMySQL"
        Msg = "GetQuarter"
        CreateLogStaging(MSGMethod, MSGDesc, Msg)
        Return Quarter
    End Function
    ''' <summary>
    ''' Turns an integer such as 20230815 into a DateTime: the first four digits give the year, and
    ''' of the last four, the first two give the month and the last two the day. Zero is treated as
    ''' 19000401, so a missing date becomes 1 April 1900.
    ''' </summary>
    Public Function GetNumberDate(ByVal Number_To_Date As Integer) As DateTime
        If Number_To_Date = 0 Then
            Number_To_Date = 19000401
        End If
        Dim NewDate As DateTime
        Dim DayNo As Integer
        Dim MonthNo As Integer
        Dim YearNo As Integer

        If Val(CStr(Number_To_Date)) <> 0 Then
            ' 20230815 splits into year 2023, month 08 and day 15. An impossible month or day,
            ' such as 20231345, makes the DateTime constructor throw ArgumentOutOfRangeException.
            YearNo = Val(Left(CStr(Number_To_Date), 4))
            MonthNo = Val(Left(Right(CStr(Number_To_Date), 4), 2))
            DayNo = Val(Right(Right(CStr(Number_To_Date), 4), 2))
            NewDate = New DateTime(YearNo, MonthNo, DayNo)
            Return NewDate
        Else
            NewDate = Date.FromOADate(1)
            Return NewDate
        End If

    End Function
    ''' <summary>
    ''' Runs every statement in AL inside one transaction on one connection. All are committed
    ''' together, or all are rolled back on the first failure and the method returns False. An empty
    ''' list commits nothing and returns True.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_Transaction(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim Succ As Boolean
        Dim QryStr As String
        Dim MSG As String
        QryStr = "Strat Call"
        MSG = "DBTransactionMySQL"
        Dim method As String = "ExecuteNonQueryTDS_Transaction"
        CreateLog(QryStr, MSG, method)
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
        method = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        QryStr = "ExecuteNonQueryTDS_Transaction"
        CreateLog(method, MSG, QryStr)
        ' The open happens before the Try, so a connection failure throws to the caller instead of
        ' returning False.
        If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If


        QryStr = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryTDS_Transaction"
        CreateLog(QryStr, MSG, method)

        cmd.Connection = conn
        Dim tran As MySql.Data.MySqlClient.MySqlTransaction = Nothing

        Try
            ' The command is bound to the transaction before any statement runs, as MySqlCommand
            ' requires once a transaction is active on its connection.
            tran = conn.BeginTransaction()
            cmd.Transaction = tran
            method = "Execution Start Query Count = " & AL.Count
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDS_Transaction"
            CreateLog(method, MSG, QryStr)
            ' Statements run in list order; a later statement may depend on rows written by an
            ' earlier one in the same transaction.
            For i = 0 To AL.Count - 1
                cmd.CommandText = AL(i)
                cmd.CommandType = CommandType.Text

                cmd.ExecuteNonQuery()
            Next
            tran.Commit()
            QryStr = "Execution Done"
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQueryTDS_Transaction"
            CreateLog(QryStr, MSG, method)

            If conn.State = ConnectionState.Open Then conn.Close()
            Succ = True
        Catch ex As Exception
            method = ex.Message
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDS_Transaction"
            CreateLog(method, MSG, QryStr)
            ' Rollback is attempted only when the transaction was started and the connection is
            ' still open.
            If tran IsNot Nothing AndAlso conn.State = ConnectionState.Open Then tran.Rollback()
            If conn.State = ConnectionState.Open Then conn.Close()
            Succ = False
        End Try
        cmd = Nothing
        QryStr = "End Call"
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryTDS_Transaction"
        CreateLog(QryStr, MSG, method)
        ExecuteNonQueryTDS_Transaction = Succ
    End Function
    ''' <summary>
    ''' Returns the first column of the first row of SqlStr, or Nothing when the query fails; the
    ''' message is logged either way. The connection comes from the per-instance hs map keyed by
    ''' DatabaseName.
    ''' </summary>
    Public Function ExecuteScalar(ByVal SqlStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Object
        Dim MSG As String
        Dim obj As Object
        Dim QryStr As String

        QryStr = "Strat Call"
        MSG = "DBTransactionMySQL"
        Dim method As String = "ExecuteScalar"
        CreateLog(QryStr, MSG, method)
        obj = Nothing
        Dim connStr As String = ""
        Dim connobj As New ConnectionSTR()
        connStr = connobj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Try
            ' The first call for a name stores the new connection. Later calls on this instance
            ' reuse that stored object, which keeps the connection string of the first call even
            ' if FYear differs, and the connection built above is not used.
            If hs.ContainsKey(DatabaseName) Then
                conn = CType(hs(DatabaseName), MySql.Data.MySqlClient.MySqlConnection)
            Else
                hs.Add(DatabaseName, conn)
            End If
            Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
            method = "conn.State = " & CInt(conn.State)
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteScalar"
            CreateLog(method, MSG, QryStr)
            ' The cached connection is closed at the end of every call, so it is reopened here
            ' each time.
            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If
            QryStr = "conn.State = " & CInt(conn.State)
            MSG = "DBTransactionMySQL"
            method = "ExecuteScalar"
            CreateLog(QryStr, MSG, method)

            cmd.Connection = conn

            cmd.CommandText = SqlStr
            method = "SqlStr = " & SqlStr
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteScalar"
            CreateLog(method, MSG, QryStr)
            ' The query text is logged before execution, so the log shows which statement a later
            ' exception belongs to.
            obj = cmd.ExecuteScalar
            QryStr = "Query Success"
            MSG = "DBTransactionMySQL"
            method = "ExecuteScalar"
            CreateLog(QryStr, MSG, method)
            If conn.State = ConnectionState.Open Then conn.Close()
            cmd = Nothing

        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            method = ex.Message
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteScalar"
            CreateLog(method, MSG, QryStr)
        End Try
        QryStr = "End Call"
        MSG = "DBTransactionMySQL"
        method = "ExecuteScalar"
        CreateLog(QryStr, MSG, method)
        ExecuteScalar = obj
    End Function

    ''' <summary>
    ''' Builds an INSERT from the entity with GetInsertQuery and runs it on a new connection. It
    ''' returns True on success; on an exception it logs the message and returns False.
    ''' </summary>
    Public Function InsertQueryTDS(ByVal ExcludeColumn As ArrayList, ByVal objEntity As Entity.Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
' This label is the target of the GoTo in the error handler, which starts over from opening the
' connection.
tag:    If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If
        cmd.Connection = conn
        'Insert Query
        objEntity.InitPos()
        ' GetInsertQuery fills cmd's text and parameters; the excluded column names are left out
        ' of the statement.
        Me.GetInsertQuery(ExcludeColumn, objEntity, cmd, TableName)
        Try
            cmd.ExecuteNonQuery()
            InsertQueryTDS = True
            If conn.State = ConnectionState.Open Then conn.Close()
        Catch ex As Exception
            Dim str As String = ex.Message
            CreateLog(str, "DBTransationMySQL", "InsertQueryTDS")
            If conn.State = ConnectionState.Open Then conn.Close()
            ' Only this exact provider message leads to another attempt; any other error ends the
            ' call with False.
            If ex.Message = "There is already an open DataReader associated with this Connection which must be closed first" Then
                CreateLog("Again", "DBTransationMySQL", "InsertQueryTDS")
                GoTo tag
            End If
        End Try
        cmd = Nothing
    End Function

    ''' <summary>
    ''' Builds an UPDATE from the entity with GetUpdateQuery, keyed on UpdateColumnName, and runs it
    ''' on a new connection. It returns True on success and False after logging any other error. The
    ''' same open-DataReader message leads back to the label.
    ''' </summary>
    Public Function UpdateQueryTDS(ByVal UpdateColumnName As String, ByVal ExcludeColumn As ArrayList, ByVal UpdateColumnDatatype As Int32, ByVal objEntity As Entity.Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim connStr As String = ""
        Dim Obj As New ConnectionSTR()
        connStr = Obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
tag:    If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If
        cmd.Connection = conn

        ' UpdateColumnDatatype selects how the key value is bound: 0 lets the provider infer the
        ' type, and 1 forces a string type.
        GetUpdateQuery(objEntity, cmd, TableName, UpdateColumnName, ExcludeColumn, UpdateColumnDatatype)

        Try
            cmd.ExecuteNonQuery()
            UpdateQueryTDS = True
            If conn.State = ConnectionState.Open Then conn.Close()
        Catch ex As Exception
            Dim str As String = ex.Message
            CreateLog(str, "DBTransationMySQL", "UpdateQueryTDS")
            If conn.State = ConnectionState.Open Then conn.Close()
            If ex.Message = "There is already an open DataReader associated with this Connection which must be closed first" Then
                GoTo tag
            End If
        End Try
        cmd = Nothing

    End Function


    ''' <summary>
    ''' Like GetDataTDS, but each table receives at most MaxRecord rows starting at the zero-based
    ''' StartRecord. StartRecord 20 with MaxRecord 10 loads the 21st to 30th rows of each query.
    ''' </summary>
    Public Function GetDataTDSPaging(ByVal sqlText As Hashtable, ByVal FYear As Integer, ByVal StartRecord As Integer, ByVal MaxRecord As Integer, ByVal DatabaseName As String) As DataSet
        Dim connStr As String = ""
        Dim sqlQRY As String = ""
        Dim Obj As New ConnectionSTR()
        connStr = Obj.GetConnectionstr(FYear, DatabaseName)
        If DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MSAccess Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(sqlQRY, connStr)
                ' The adapter still reads the skipped rows from the server and discards them
                ' client side; paging here limits memory, not the query itself.
                lObjAdp.Fill(lObjDts, StartRecord, MaxRecord, ky)
            Next


            GetDataTDSPaging = lObjDts
        ElseIf DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MySQL Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlQRY, connStr)
                lObjAdp.Fill(lObjDts, StartRecord, MaxRecord, ky)
            Next

            GetDataTDSPaging = lObjDts

        End If
    End Function

    ''' <summary>
    ''' Fills one DataSet with a table per hashtable entry from the year and company database;
    ''' failures throw to the caller. It returns Nothing when ConnectionType is neither MSAccess nor
    ''' MySQL.
    ''' </summary>
    Public Function GetDataTDS(ByVal sqlText As Hashtable, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim connStr As String = ""
        Dim sqlQRY As String = ""
        Dim Obj As New ConnectionSTR()
        connStr = Obj.GetConnectionstr(FYear, DatabaseName)
        If DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MSAccess Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(sqlQRY, connStr)
                lObjAdp.Fill(lObjDts, ky)
            Next


            GetDataTDS = lObjDts
        ElseIf DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MySQL Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlQRY, connStr)
                lObjAdp.Fill(lObjDts, ky)
            Next

            GetDataTDS = lObjDts

        End If
    End Function

    ''' <summary>
    ''' Runs any single text statement on a new connection and reports True or False; the message is
    ''' logged on failure.
    ''' </summary>
    Public Function DeleteQueryTDS(ByVal QueStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim Succ As Boolean
        Dim Obj As New ConnectionSTR()
        Dim connStr As String = Obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Try
            Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If

            cmd.Connection = conn
            cmd.CommandText = QueStr
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            If conn.State = ConnectionState.Open Then conn.Close()
            cmd = Nothing
            Succ = True
        Catch ex As Exception
            Dim str As String = ex.Message
            CreateLog(str, "DBTransactionMySQL", "DeleteQueryTDS")
            If conn.State = ConnectionState.Open Then conn.Close()
            cmd = Nothing
            Succ = False
        End Try
        Return Succ
    End Function

    ''' <summary>
    ''' Builds an UPDATE whose SET list covers every entity field not excluded, with the caller's
    ''' WhereCondStr appended verbatim as the WHERE clause. It returns True on success, and the
    ''' open-DataReader message leads back to the label.
    ''' </summary>
    Public Function UpdateQueryTDS_MultiColumn(ByVal WhereCondStr As String, ByVal ExcludeColumn As ArrayList, ByVal objEntity As Entity.Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
tag:    If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If
        cmd.Connection = conn

        GetUpdateQuery_MultiColumn(objEntity, cmd, TableName, ExcludeColumn, WhereCondStr)

        Try
            cmd.ExecuteNonQuery()
            UpdateQueryTDS_MultiColumn = True
            If conn.State = ConnectionState.Open Then conn.Close()
        Catch ex As Exception
            Dim msg As String
            msg = ex.Message
            CreateLog(msg, "DBTransactionMySQL", "UpdateQueryTDS_MultiColumn")
            If conn.State = ConnectionState.Open Then conn.Close()
            If ex.Message = "There is already an open DataReader associated with this Connection which must be closed first" Then
                GoTo tag
            End If
        End Try
        cmd = Nothing

    End Function

    ''' <summary>
    ''' Same flow as ExecuteNonQuery, but against the login database named by DatabaseName, with no
    ''' financial year in the connection string. The statement text itself is also logged.
    ''' </summary>
    Public Function ExecuteNonQueryMain(ByVal SqlStr As String, ByVal DatabaseName As String) As Boolean
        Dim Succ As Boolean
        Dim QryStr As String
        Dim MSG As String
        QryStr = "Strat Call"
        MSG = "DBTransactionMySQL"
        Dim method As String = "ExecuteNonQueryMain"
        CreateLog(QryStr, MSG, method)
        Succ = True
        Dim connStr As String = ""
        Dim Obj As New ConnectionSTR()
        ' GetLoginConnectionstr takes only the database name, so all Main methods reach one
        ' database regardless of year.
        connStr = Obj.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Try

            Dim FinalKey = DatabaseName.ToLower.Replace("tdscomp", "")
            method = "conn.State = " & CInt(conn.State)
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryMain"
            CreateLog(method, MSG, QryStr)

            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If
            QryStr = "conn.State = " & CInt(conn.State)
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQueryMain"
            CreateLog(QryStr, MSG, method)
            cmd.Connection = conn

            cmd.CommandText = SqlStr
            method = "SqlStr = " & SqlStr
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryMain"
            CreateLog(method, MSG, QryStr)
            cmd.ExecuteNonQuery()
            QryStr = "Execution Done"
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQueryMain"
            CreateLog(QryStr, MSG, method)
            If conn.State = ConnectionState.Open Then conn.Close()
            cmd = Nothing
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            QryStr = ex.Message
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQueryMain"
            CreateLog(QryStr, MSG, method)
            Succ = False
        End Try
        QryStr = "End Call"
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryMain"
        CreateLog(QryStr, MSG, method)
        ExecuteNonQueryMain = Succ
    End Function

    ''' <summary>
    ''' Runs the statements in AL one by one on the login database, without a transaction. A failing
    ''' statement is logged with its text and the loop goes on to the next one, so the result is
    ''' True even when some statements failed.
    ''' </summary>
    Public Function ExecuteNonQueryTDSMain_Transaction(ByVal AL As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim Succ As Boolean
        Dim QryStr As String
        Dim MSG As String
        QryStr = "Strat Call"
        MSG = "DBTransactionMySQL"
        Dim method As String = "ExecuteNonQueryTDSMain_Transaction"
        CreateLog(QryStr, MSG, method)
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = DatabaseName.ToLower.Replace("tdscomp", "")
        method = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        QryStr = "ExecuteNonQueryTDSMain_Transaction"
        CreateLog(method, MSG, QryStr)
        If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If

        QryStr = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryTDSMain_Transaction"
        CreateLog(QryStr, MSG, method)
        cmd.Connection = conn

        Try
            method = "Execution Start Query Count = " & AL.Count
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDSMain_Transaction"
            CreateLog(method, MSG, QryStr)
            ' Each statement gets its own Try, so one failure neither stops the loop nor undoes
            ' earlier statements.
            For i = 0 To AL.Count - 1
                cmd.CommandText = AL(i)
                cmd.CommandType = CommandType.Text
                ' The connection is reopened if it was closed before this statement ran.
                Try
                    If conn.State = ConnectionState.Closed Then
                        conn.Open()
                    End If
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    QryStr = "Exception = " & ex.Message & ",Query = " & cmd.CommandText
                    MSG = "DBTransactionMySQL"
                    method = "ExecuteNonQueryTDSMain_Transaction"
                    CreateLog(QryStr, MSG, method)
                End Try

            Next
            method = "Execution Done"
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDSMain_Transaction"
            CreateLog(method, MSG, QryStr)
            If conn.State = ConnectionState.Open Then conn.Close()
            ' False is returned only for failures outside the per-statement handling.
            Succ = True
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            Succ = False
        End Try
        cmd = Nothing
        QryStr = "End Call"
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryTDSMain_Transaction"
        CreateLog(QryStr, MSG, method)
        ExecuteNonQueryTDSMain_Transaction = Succ
    End Function

    ''' <summary>
    ''' Returns the first column of the first row of SqlStr from the login database, or Nothing on
    ''' failure; a new connection is used for each call.
    ''' </summary>
    Public Function ExecuteScalarMain(ByVal SqlStr As String, ByVal DatabaseName As String) As Object
        Dim MSG As String
        Dim obj As Object
        Dim QryStr As String

        QryStr = "Strat Call"
        MSG = "DBTransactionMySQL"
        Dim method As String = "ExecuteScalarMain"
        CreateLog(QryStr, MSG, method)
        obj = Nothing
        Dim connStr As String = ""
        Dim connobj As New ConnectionSTR()
        connStr = connobj.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Try
            Dim FinalKey = DatabaseName.ToLower.Replace("tdscomp", "")
            method = "conn.State = " & CInt(conn.State)
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteScalarMain"
            CreateLog(method, MSG, QryStr)
            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If
            QryStr = "conn.State = " & CInt(conn.State)
            MSG = "DBTransactionMySQL"
            method = "ExecuteScalarMain"
            CreateLog(QryStr, MSG, method)
            cmd.Connection = conn

            cmd.CommandText = SqlStr
            method = "SqlStr = " & SqlStr
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteScalarMain"
            CreateLog(method, MSG, QryStr)
            obj = cmd.ExecuteScalar
            QryStr = "succ = True"
            MSG = "DBTransactionMySQL"
            method = "ExecuteScalarMain"
            CreateLog(QryStr, MSG, method)
            If conn.State = ConnectionState.Open Then conn.Close()
            cmd = Nothing
            conn = Nothing
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            method = ex.Message
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteScalarMain"
            CreateLog(method, MSG, QryStr)
        End Try
        QryStr = "End Call"
        MSG = "DBTransactionMySQL"
        method = "ExecuteScalarMain"
        CreateLog(QryStr, MSG, method)
        ExecuteScalarMain = obj
    End Function
    ''' <summary>
    ''' Builds and runs an INSERT on the login database in the same way as InsertQueryTDS. The FYear
    ''' argument does not take part in choosing the connection.
    ''' </summary>
    Public Function InsertQueryTDSMain(ByVal ExcludeColumnName As ArrayList, ByVal objEntity As Entity.Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = DatabaseName.ToLower.Replace("tdscomp", "")
tag:    If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If
        cmd.Connection = conn
        'Insert Query
        Me.GetInsertQuery(ExcludeColumnName, objEntity, cmd, TableName)
        Try
            cmd.ExecuteNonQuery()
            InsertQueryTDSMain = True
            If conn.State = ConnectionState.Open Then conn.Close()
        Catch ex As Exception
            Dim str As String = ex.Message
            CreateLog(str, "DBTransactionMySQL", "InsertQueryTDSMain")
            If conn.State = ConnectionState.Open Then conn.Close()
            If ex.Message = "There is already an open DataReader associated with this Connection which must be closed first" Then
                GoTo tag
            End If
        End Try
        cmd = Nothing
    End Function

    ''' <summary>
    ''' Builds and runs an UPDATE on the login database in the same way as UpdateQueryTDS. An outer
    ''' Try also catches failures in opening or building the command, closes the connection and
    ''' returns False.
    ''' </summary>
    Public Function UpdateQueryTDSMain(ByVal UpdateColumnName As String, ByVal ExcludeColumn As ArrayList, ByVal UpdateColumnDatatype As Int32, ByVal objEntity As Entity.Entity_BaseClass, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetLoginConnectionstr(DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        ' The retry label sits inside this Try, so the GoTo in the inner handler jumps back within
        ' the same protected block.
        Try

            Dim FinalKey = DatabaseName.ToLower.Replace("tdscomp", "")
tag:        If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If

            cmd.Connection = conn

            GetUpdateQuery(objEntity, cmd, TableName, UpdateColumnName, ExcludeColumn, UpdateColumnDatatype)


            Try
                cmd.ExecuteNonQuery()
                UpdateQueryTDSMain = True
                If conn.State = ConnectionState.Open Then conn.Close()
            Catch ex As Exception
                Dim str As String = ex.Message
                CreateLog(str, "DBTransactionMySQL", "UpdateQueryTDSMain")
                If conn.State = ConnectionState.Open Then conn.Close()
                If ex.Message = "There is already an open DataReader associated with this Connection which must be closed first" Then
                    GoTo tag
                End If
            End Try
            cmd = Nothing
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Fills one DataSet with a table per hashtable entry from the login database, in the same way
    ''' as GetDataTDS.
    ''' </summary>
    Public Function GetDataTDSMain(ByVal sqlText As Hashtable, ByVal DatabaseName As String) As DataSet
        Dim connStr As String = ""
        Dim sqlQRY As String = ""
        Dim Obj As New ConnectionSTR()
        connStr = Obj.GetLoginConnectionstr(DatabaseName)
        If DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MSAccess Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(sqlQRY, connStr)
                lObjAdp.Fill(lObjDts, ky)
            Next


            GetDataTDSMain = lObjDts
        ElseIf DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MySQL Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlQRY, connStr)
                lObjAdp.Fill(lObjDts, ky)
            Next

            GetDataTDSMain = lObjDts

        End If
    End Function
    ''' <summary>
    ''' Runs one query on the login database and returns its rows, or Nothing after logging the
    ''' error.
    ''' </summary>
    Public Function GetRecordTDSMain(ByVal sqlText As String, ByVal DatabaseName As String) As DataSet
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetLoginConnectionstr(DatabaseName)

        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)

        Try
            Dim dsData As DataSet = New DataSet
            Dim daAdapter As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlText, conn)

            ' Fill on a DataSet with no table name names the first result table "Table", and any
            ' further result sets "Table1" and so on.
            daAdapter.Fill(dsData)

            Return dsData
        Catch ex As Exception
            Dim str As String = ex.Message
            CreateLog(str, "DBTransactionMySQL", "GetRecordTDSMain")
            Dim dsData As DataSet
            dsData = Nothing
            Return dsData
        End Try
    End Function

    ''' <summary>
    ''' Runs one query on the year and company database and returns its rows in a table named
    ''' "Table", or Nothing after logging the error. The adapter is built from the connection
    ''' string, so it manages its own connection.
    ''' </summary>
    Public Function GetRecordTDS(ByVal sqlText As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim connStr As String = ""
        Dim Obj As New ConnectionSTR()
        connStr = Obj.GetConnectionstr(FYear, DatabaseName)
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)

        Try
            Dim dsData As DataSet = New DataSet
            Dim daAdapter As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlText, connStr)

            daAdapter.Fill(dsData)

            Return dsData
        Catch ex As Exception
            Dim str As String = ex.Message
            CreateLog(str, "DBTransactionMySQL", "GetRecordTDS")
            Dim dsData As DataSet
            dsData = Nothing
            Return dsData
        End Try
    End Function

    ''' <summary>
    ''' Creates a parameter with an explicit MySQL type instead of one inferred from the value;
    ''' GetUpdateQuery uses it to bind a key column as a string.
    ''' </summary>
    Public Shared Function AddParameter(ByVal PName As String, ByVal PValue As Object, ByVal PDBType As MySql.Data.MySqlClient.MySqlDbType) As MySql.Data.MySqlClient.MySqlParameter
        Dim p As MySql.Data.MySqlClient.MySqlParameter
        p = New MySql.Data.MySqlClient.MySqlParameter(PName, PDBType)
        p.Value = PValue
        Return p

    End Function
    ''' <summary>
    ''' Builds a parameterised INSERT for TableName by walking the entity's fields. InitPos starts
    ''' at the first field and MoveNext returns False after the last. Each field contributes a
    ''' column and a matching ?name parameter, giving for example "INSERT INTO T ( Id , Name )
    ''' Values ( ?Id , ?Name )". Failures are logged and return False with cmd possibly partly
    ''' filled.
    ''' </summary>
    Public Shared Function GetInsertQuery(ByVal ExcludeColumnName As ArrayList, ByVal objEntity As Entity.Entity_BaseClass, ByRef cmd As MySql.Data.MySqlClient.MySqlCommand, ByVal TableName As String) As Boolean
        Dim lBlnRetVal As Boolean = True

        Dim insertQuery As New Text.StringBuilder
        Dim InsertQueryValues As New Text.StringBuilder
        Dim lObjVal As Object
        Dim lIntDate As Integer
        Dim dalcCompany As New DALC_mstCompany
        insertQuery.Append("INSERT INTO " & TableName & " ( ")
        InsertQueryValues.Append("Values ( ")
        objEntity.InitPos()
        Dim i As Integer = 0

        Try
            While (True)
                ' A Blob field whose value is Nothing is left out of the statement entirely, so
                ' the column takes its database default.
                If Not (objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.Blob And objEntity.CurrObjVal() Is Nothing) Then
                    ' Excluded fields advance the cursor here and jump to the top of the loop,
                    ' skipping the MoveNext at the bottom so no field is passed over twice.
                    If CheckExcludeColumnName(objEntity.GetObjName(), ExcludeColumnName) = True Then
                        If Not objEntity.MoveNext() Then
                            Exit While
                        Else
                            Continue While
                        End If
                    End If
                    ' Only the first column written goes in without a leading comma; i records
                    ' that one column has been written.
                    If i = 0 Then
                        If objEntity.GetObjName().ToString() = "Dec" Then
                            insertQuery.Append(" , Decc")
                            InsertQueryValues.Append(" , ?Decc ")
                        Else
                            insertQuery.Append("" & objEntity.GetObjName() & "")
                            InsertQueryValues.Append("?" & objEntity.GetObjName() & "  ")
                        End If
                        i = i + 1
                    Else
                        If objEntity.GetObjName().ToString() = "Dec" Then
                            insertQuery.Append(" , Decc")
                            InsertQueryValues.Append(" , ?Decc")
                        ElseIf objEntity.GetObjName().ToString() = "Usage" Then
                            ' USAGE is a reserved word in MySQL, so 010's MotorCycle table names the column Usage1.
                            insertQuery.Append(" , Usage1")
                            InsertQueryValues.Append(" , ?Usage")
                        Else
                            insertQuery.Append(" , " & objEntity.GetObjName() & "")
                            InsertQueryValues.Append(" , ?" & objEntity.GetObjName())
                        End If

                    End If
                    ' A blank or whitespace-only text value is stored as a single space. "" and "
                    ' " both become " ", and any other text is passed unchanged.
                    If objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.VarChar Or _
                        objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.VarChar Then

                        If objEntity.CurrObjVal.ToString.Trim.Length = 0 Then
                            lObjVal = " "
                        Else
                            lObjVal = objEntity.CurrObjVal
                        End If

                    Else
                        lObjVal = objEntity.CurrObjVal
                    End If

                    ' A field typed as a date, in either its OLE or its MySQL type, is stored as
                    ' the integer that GetDateNumber returns rather than as a date value.
                    If objEntity.CurrObjOleDataType = OleDb.OleDbType.Date Or objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.Date Then
                        lIntDate = dalcCompany.GetDateNumber(lObjVal)
                        cmd.Parameters.AddWithValue("?" & objEntity.GetObjName(), lIntDate)

                    Else
                        ' A field named Dec is written to the column Decc and bound as ?Decc,
                        ' matching the column list built above.
                        If objEntity.GetObjName().ToString() = "Dec" Then

                            cmd.Parameters.AddWithValue("?Decc", lObjVal)
                        Else

                            cmd.Parameters.AddWithValue("?" & objEntity.GetObjName(), lObjVal)
                        End If
                    End If
                End If
                If Not objEntity.MoveNext Then
                    Exit While
                End If
            End While
            insertQuery.Append(" ) ")
            InsertQueryValues.Append(" ) ")

            cmd.CommandType = CommandType.Text
            ' The column list and the values list are joined with a space into one statement; the
            ' parameters were added in the same order as their placeholders.
            cmd.CommandText = insertQuery.ToString & " " & InsertQueryValues.ToString
            insertQuery = Nothing
            InsertQueryValues = Nothing
        Catch ex As Exception
            Dim msg As String = "Exception = " & ex.Message
            Dim MSGDesc As String = "DbTransactionMySql"
            Dim Method As String = "GetInsertQuery()"
            CreateLog(msg, MSGDesc, Method)
            lBlnRetVal = False
        End Try
        Return lBlnRetVal
    End Function
    ''' <summary>
    ''' Builds "UPDATE T Set a = ?a , b = ?b WHERE ..." from every entity field not excluded,
    ''' appending WhereCondStr as written. Any exception is swallowed without a log entry and
    ''' returns False.
    ''' </summary>
    Public Shared Function GetUpdateQuery_MultiColumn(ByVal objEntity As Entity.Entity_BaseClass, ByRef cmd As MySql.Data.MySqlClient.MySqlCommand, ByVal TableName As String, ByVal ExcludeColumnName As ArrayList, ByVal WhereCondStr As String) As Boolean
        Dim lBlnRetVal As Boolean = True
        Dim updataquery As New Text.StringBuilder
        Dim lObjVal As Object
        Dim lIntDate As Integer
        Dim dalcCompany As New DALC_mstCompany
        updataquery.Append("UPDATE " & TableName & " Set ")
        objEntity.InitPos()
        Dim i As Integer = 0
        Try
            While (True)
                ' Blob fields whose value is Nothing are skipped here as in GetInsertQuery.
                If Not (objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.Blob And objEntity.CurrObjVal() Is Nothing) Then
                    If CheckExcludeColumnName(objEntity.GetObjName(), ExcludeColumnName) = True Then
                        If Not objEntity.MoveNext() Then
                            Exit While
                        Else
                            Continue While
                        End If
                    Else
                        ' The first assignment goes in without a leading comma.
                        If i = 0 Then
                            updataquery.Append("" & objEntity.GetObjName() & " = ?" & objEntity.GetObjName())

                            i = i + 1
                        Else
                            updataquery.Append(" , " & objEntity.GetObjName() & " = ?" & objEntity.GetObjName())
                        End If

                        If objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.VarChar Or _
                            objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.VarChar Then

                            If objEntity.CurrObjVal.ToString.Trim.Length = 0 Then
                                lObjVal = " "
                            Else
                                lObjVal = objEntity.CurrObjVal
                            End If

                        Else
                            lObjVal = objEntity.CurrObjVal
                        End If
                        ' Only these four year-bound fields are converted with GetDateNumber here;
                        ' other date-typed fields are bound with their value unchanged.
                        If objEntity.GetObjName().ToString() = "AYearFrom" Or objEntity.GetObjName().ToString() = "AYearTo" _
                            Or objEntity.GetObjName().ToString() = "FYearFrom" Or objEntity.GetObjName().ToString() = "FYearTo" Then
                            lIntDate = dalcCompany.GetDateNumber(lObjVal)
                            cmd.Parameters.AddWithValue("?" & objEntity.GetObjName(), lIntDate)
                        Else
                            cmd.Parameters.AddWithValue("?" & objEntity.GetObjName(), lObjVal)
                        End If
                    End If
                End If
                If Not objEntity.MoveNext Then
                    Exit While
                End If
            End While
            ' WhereCondStr is appended as written, so it must be a complete condition such as "Id
            ' = 5 AND FYear = 2023".
            updataquery.Append(" WHERE " & WhereCondStr & "")
            cmd.CommandType = CommandType.Text
            cmd.CommandText = updataquery.ToString
            updataquery = Nothing
        Catch ex As Exception
            lBlnRetVal = False
        End Try
        Return lBlnRetVal

    End Function
    ''' <summary>
    ''' Builds "UPDATE T Set ... WHERE key = ?key". The field named UpdateColumnName, compared
    ''' trimmed and case-insensitively, supplies the WHERE value and is left out of the SET list;
    ''' every other field not excluded is set. Exceptions are swallowed and return False.
    ''' </summary>
    Public Shared Function GetUpdateQuery(ByVal objEntity As Entity.Entity_BaseClass, ByRef cmd As MySql.Data.MySqlClient.MySqlCommand, ByVal TableName As String, ByVal UpdateColumnName As String, ByVal ExcludeColumnName As ArrayList, ByVal UpdateColumnDatatype As Int32) As Boolean
        Dim lBlnRetVal As Boolean = True
        Dim updataquery As New Text.StringBuilder
        Dim lIntDate As Integer
        Dim dalcCompany As New DALC_mstCompany
        updataquery.Append("UPDATE " & TableName & " Set ")
        objEntity.InitPos()
        Dim ucObjVal As Object
        Dim lObjVal1 As Object
        Dim i As Integer = 0
        Try
            While (True)
                If Not (objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.Blob And objEntity.CurrObjVal() Is Nothing) Then
                    ' With UpdateColumnName "ID", a field named "Id" is treated as the key; its
                    ' value is held for the WHERE clause.
                    If objEntity.GetObjName().ToString.ToLower.Trim = UpdateColumnName.Trim.ToLower Then
                        ucObjVal = objEntity.CurrObjVal

                    Else
                        ' Excluded fields add neither an assignment nor a parameter.
                        If Not CheckExcludeColumnName(objEntity.GetObjName(), ExcludeColumnName) Then
                            If i = 0 Then
                                updataquery.Append("" & objEntity.GetObjName() & " = ?" & objEntity.GetObjName())

                                i = i + 1
                            Else
                                updataquery.Append(" , " & objEntity.GetObjName() & " = ?" & objEntity.GetObjName())
                            End If
                            If objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.VarChar Or _
                            objEntity.CurrObjMySQLDataType = MySql.Data.MySqlClient.MySqlDbType.VarChar Then

                                If objEntity.CurrObjVal.ToString.Trim.Length = 0 Then
                                    lObjVal1 = " "
                                Else
                                    lObjVal1 = objEntity.CurrObjVal
                                End If

                            Else
                                lObjVal1 = objEntity.CurrObjVal
                            End If


                            ' Besides the named year and date fields, any field with an OLE Date
                            ' type is stored as the GetDateNumber integer.
                            If objEntity.GetObjName().ToString() = "AYearFrom" Or objEntity.GetObjName().ToString() = "dtpDOJ" Or objEntity.GetObjName().ToString() = "dtpDOB" Or objEntity.GetObjName().ToString() = "dtpDOL" Or objEntity.GetObjName().ToString() = "AYearTo" _
                                Or objEntity.GetObjName().ToString() = "FYearFrom" Or objEntity.GetObjName().ToString() = "FYearTo" Or objEntity.CurrObjOleDataType = OleDb.OleDbType.Date Then
                                lIntDate = dalcCompany.GetDateNumber(lObjVal1)
                                cmd.Parameters.AddWithValue("?" & objEntity.GetObjName(), lIntDate)
                            Else
                                cmd.Parameters.AddWithValue("?" & objEntity.GetObjName(), lObjVal1)
                            End If

                        End If
                    End If
                End If
                If Not objEntity.MoveNext Then
                    Exit While
                End If
            End While

            ' The WHERE clause uses the same ?name convention, so the key parameter is added
            ' separately, after the SET parameters.
            updataquery.Append(" WHERE " & UpdateColumnName & " = ?" & UpdateColumnName & "")
            ' The key is bound with an inferred type for 0 and as a string for 1. Any other value
            ' adds no key parameter, and the statement then fails when executed.
            If UpdateColumnDatatype = 0 Then
                cmd.Parameters.AddWithValue("?" & UpdateColumnName, ucObjVal)
            ElseIf UpdateColumnDatatype = 1 Then
                cmd.Parameters.Add(AddParameter("?" & UpdateColumnName & "", ucObjVal, MySql.Data.MySqlClient.MySqlDbType.String))
            End If

            cmd.CommandType = CommandType.Text
            cmd.CommandText = updataquery.ToString
            updataquery = Nothing
        Catch ex As Exception
            lBlnRetVal = False
        End Try
        Return lBlnRetVal
    End Function
    ''' <summary>
    ''' Matches the name against the exclusion list ignoring case and surrounding spaces, so " ID "
    ''' matches "id". An empty list excludes nothing; the list itself must not be Nothing.
    ''' </summary>
    Private Shared Function CheckExcludeColumnName(ByVal nName As String, ByVal ExcArr As ArrayList) As Boolean
        For Each Str As String In ExcArr
            If Str.Trim.ToLower = nName.Trim.ToLower Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Runs the query schema-only and returns the ColumnSize that the provider reports for its
    ''' first column. On any failure it logs and returns 0. The connection object is cached across
    ''' all instances in HS_glbCon.
    ''' </summary>
    Public Function Get_ColumnSize_ExecuteScalar(ByVal strSql As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Dim lIntColumnSize As Integer
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Try

            Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
            ' A cached connection for the same year and company replaces the one just created; it
            ' was closed at the end of the last call and is reopened below.
            If HS_glbCon.Contains(FinalKey) Then
                conn = HS_glbCon(FinalKey)
            End If
            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If
            ' The connection is cached only after it has opened once, so a connection that failed
            ' to open is not stored.
            If Not HS_glbCon.Contains(FinalKey) Then
                HS_glbCon.Add(FinalKey, conn)
            End If
            cmd.Connection = conn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = strSql.ToString



            ' SchemaOnly returns column metadata without fetching rows. A query with no columns
            ' makes Rows.Item(0) throw, which ends in the handler with a result of 0.
            lIntColumnSize = cmd.ExecuteReader(CommandBehavior.SchemaOnly).GetSchemaTable.Rows.Item(0).Item("ColumnSize")

            If conn.State = ConnectionState.Open Then conn.Close()
            cmd = Nothing
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            CreateLog(ex.Message, "DBTransactionMySQL", "Get_ColumnSize_ExecuteScalar")
        End Try
        Return lIntColumnSize
    End Function
    ''' <summary>
    ''' Reports whether a connection to the given server and database can be opened, using the port
    ''' from ConnectionSTR; the connection is closed again immediately.
    ''' </summary>
    Public Function CheckConnectionMain(ByVal servername As String, ByVal dbname As String) As Boolean
        Dim obj As New ConnectionSTR()
        Dim isConnect As Boolean = True
        Dim UID As String = "root"
        Dim Pwd As String = "YOUR_DB_PASSWORD"
        Dim portno As String = obj.Getportno
        ' Server and Database are set through the builder's properties, so the values given here
        ' are added to the port and user settings parsed from the string.
        Dim csb As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder("Port=" & portno & ";UID=" & UID & ";Password=" & Pwd & ";") With {.Server = servername, .Database = dbname}
        Dim connStr As String = csb.ConnectionString
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Try
            conn.Open()
            isConnect = True
            If conn.State = ConnectionState.Open Then conn.Close()
            conn = Nothing
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            conn = Nothing
            isConnect = False
        End Try
        Return isConnect
    End Function
    ''' <summary>
    ''' Reports whether the company database for TDSID and FYear opens. TDSID 15 maps to the
    ''' database name "TdsComp15" before ConnectionSTR resolves it.
    ''' </summary>
    Public Function CheckConnectionComp(ByVal TDSID As String, ByVal FYear As Integer) As Boolean
        Dim isConnect As Boolean = True
        Dim DatabaseName As String = "TdsComp" & TDSID
        Dim obj As New ConnectionSTR()
        Dim connStr As String = obj.GetConnectionstr(FYear, DatabaseName)
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Try
            conn.Open()
            isConnect = True
            If conn.State = ConnectionState.Open Then conn.Close()
            conn = Nothing
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            conn = Nothing
            isConnect = False
        End Try
        Return isConnect
    End Function
    ''' <summary>
    ''' Runs every statement in AL on one connection without a transaction. A failing statement is
    ''' logged with its text and the rest still run. The result is False if any statement failed, or
    ''' if opening the connection or the loop itself threw.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_All(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim Succ As Boolean
        Dim QryStr As String
        Dim MSG As String
        QryStr = "Strat Call"
        MSG = "DBTransactionMySQL"
        Dim method As String = "ExecuteNonQueryTDS_All"
        CreateLog(QryStr, MSG, method)
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
        method = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        QryStr = "ExecuteNonQueryTDS_All"
        CreateLog(method, MSG, QryStr)
        If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If
        QryStr = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryTDS_All"
        CreateLog(QryStr, MSG, method)
        cmd.Connection = conn

        Try
            method = "Execution Start Query Count = " & AL.Count
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDS_All"
            CreateLog(method, MSG, QryStr)
            Dim AllDone As Boolean = True
            ' Earlier statements stay committed even when a later one fails, so callers should not
            ' assume all-or-nothing behaviour.
            For i = 0 To AL.Count - 1
                cmd.CommandText = AL(i)
                cmd.CommandType = CommandType.Text
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    CreateLog("Exception = " & ex.Message & ",Query = " & cmd.CommandText, "DBTransactionMySQL", "ExecuteNonQueryTDS_All")
                    AllDone = False
                End Try

            Next
            QryStr = "Execution Done"
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQueryTDS_All"
            CreateLog(QryStr, MSG, method)
            If conn.State = ConnectionState.Open Then conn.Close()
            ' An empty AL leaves AllDone True and returns True.
            Succ = AllDone
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            method = ex.Message
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDS_All"
            CreateLog(method, MSG, QryStr)
            Succ = False
        End Try
        cmd = Nothing
        QryStr = "End Call"
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryTDS_All"
        CreateLog(QryStr, MSG, method)
        ExecuteNonQueryTDS_All = Succ
    End Function
    ''' <summary>
    ''' Fills one DataSet with a table per dictionary entry. Any failure is logged with its message
    ''' and makes the function return Nothing, including when some tables were already filled.
    ''' </summary>
    Public Function GetDataTDSAB(ByVal sqlText As Dictionary(Of String, String), ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim MSG, Method, QryStr As String
        Try
            Dim sqlQRY As String = ""
            Dim Obj As New ConnectionSTR()
            Dim connStr As String = Obj.GetConnectionstr(FYear, DatabaseName)
            If DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MSAccess Then
                Dim lObjDts As DataSet = Nothing
                lObjDts = New DataSet()
                ' In the Access branch one command and one connection serve every query; the
                ' Finally block closes and disposes the connection even when a fill fails.
                Dim sqlComm As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                sqlComm.Connection = New OleDb.OleDbConnection(connStr)
                If sqlComm.Connection.State = ConnectionState.Closed Then
                    sqlComm.Connection.Open()
                End If
                Try
                    For Each ky As String In sqlText.Keys
                        sqlQRY = sqlText(ky)
                        sqlComm.CommandText = sqlQRY
                        Dim lObjAdp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
                        lObjAdp.SelectCommand = sqlComm
                        lObjAdp.Fill(lObjDts, ky)
                    Next
                Finally
                    If sqlComm.Connection.State = ConnectionState.Open Then
                        sqlComm.Connection.Close()
                    End If
                    sqlComm.Connection.Dispose()
                End Try

                GetDataTDSAB = lObjDts
            ElseIf DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MySQL Then
                Dim lObjDts As DataSet = Nothing
                lObjDts = New DataSet()
                MSG = "Start = "
                Method = "DBTransactionMySQL"
                QryStr = "GetDataTDSAB"
                CreateLog(MSG, Method, QryStr)
                For Each ky As String In sqlText.Keys
                    sqlQRY = sqlText(ky)
                    Dim lObjAdp As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlQRY, connStr)
                    lObjAdp.Fill(lObjDts, ky)
                Next

                GetDataTDSAB = lObjDts

            End If
        Catch ex As Exception
            QryStr = "Exception = " & ex.Message
            Method = "DBTransactionMySQL"
            MSG = "GetDataTDSAB"
            CreateLog(QryStr, Method, MSG)

        End Try


    End Function
    ''' <summary>
    ''' Fills one DataSet with a table per dictionary entry. In the MySQL branch a failing query is
    ''' logged and skipped, so the result simply lacks that table; in the Access branch a failure
    ''' throws to the caller.
    ''' </summary>
    Public Function GetDataSet_ALL(ByVal sqlText As Dictionary(Of String, String), ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim connStr As String = ""
        Dim sqlQRY As String = ""
        Dim Obj As New ConnectionSTR()
        connStr = Obj.GetConnectionstr(FYear, DatabaseName)

        If DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MSAccess Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            Dim sqlComm As OleDb.OleDbCommand = New OleDb.OleDbCommand()
            sqlComm.Connection = New OleDb.OleDbConnection(connStr)
            If sqlComm.Connection.State = ConnectionState.Closed Then
                sqlComm.Connection.Open()
            End If
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                sqlComm.CommandText = sqlQRY
                Dim lObjAdp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
                lObjAdp.SelectCommand = sqlComm
                lObjAdp.Fill(lObjDts, ky)
            Next
            If sqlComm.Connection.State = ConnectionState.Open Then
                sqlComm.Connection.Close()
            End If

            GetDataSet_ALL = lObjDts
        ElseIf DALC_GlobalVar.ConnectionType = DALC_GlobalVar.conType.MySQL Then
            Dim lObjDts As DataSet = Nothing
            lObjDts = New DataSet()
            ' Each query gets its own adapter and its own short-lived connection from the
            ' connection string.
            For Each ky As String In sqlText.Keys
                sqlQRY = sqlText(ky)
                Dim lObjAdp As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlQRY, connStr)
                Try
                    lObjAdp.Fill(lObjDts, ky)
                Catch ex As Exception
                    Dim msg As String
                    msg = ex.Message
                    CreateLog(msg, "DBTransactionMySQL", "GetDataSet_ALL")
                End Try

            Next

            GetDataSet_ALL = lObjDts

        End If
    End Function
    ''' <summary>
    ''' Same per-statement behaviour as ExecuteNonQueryTDS_All: each statement runs on its own,
    ''' failures are logged and skipped, and the result is False if any statement failed.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_MultipleNew(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim Succ As Boolean
        Dim QryStr As String
        Dim MSG As String
        QryStr = "Strat Call"
        MSG = "DBTransactionMySQL"
        Dim method As String = "ExecuteNonQueryTDS_MultipleNew"
        CreateLog(QryStr, MSG, method)
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
        method = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        QryStr = "ExecuteNonQueryTDS_MultipleNew"
        CreateLog(method, MSG, QryStr)
        If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If

        QryStr = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryTDS_MultipleNew"
        CreateLog(QryStr, MSG, method)
        cmd.Connection = conn

        Try
            method = "Execution Start Query Count = " & AL.Count
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDS_MultipleNew"
            CreateLog(method, MSG, QryStr)
            Dim AllDone As Boolean = True
            For i = 0 To AL.Count - 1
                cmd.CommandText = AL(i)
                cmd.CommandType = CommandType.Text
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    CreateLog("Exception = " & ex.Message & ",Query = " & cmd.CommandText, "DBTransactionMySQL", "ExecuteNonQueryTDS_MultipleNew")
                    AllDone = False
                End Try

            Next
            QryStr = "Execution Done "
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQueryTDS_MultipleNew"
            CreateLog(QryStr, MSG, method)
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
            Succ = AllDone
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then conn.Close()
            method = ex.Message
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDS_MultipleNew"
            CreateLog(method, MSG, QryStr)
            Succ = False
        End Try
        cmd = Nothing
        QryStr = "End Call"
        MSG = "DBTransactionMySQL"
        method = "ExecuteNonQueryTDS_MultipleNew"
        CreateLog(QryStr, MSG, method)
        ExecuteNonQueryTDS_MultipleNew = Succ
    End Function
    ''' <summary>
    ''' Processes AL as pairs. The query at each even index returns a party id through
    ''' ExecuteScalar, and that id replaces the token MaxPartyId in the following odd-index query,
    ''' which is then run. Failures in a pair are logged and the next pair runs.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_MultipleParty(ByVal hsparty As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Hashtable
        ' This local table shadows the instance field hs and is returned empty.
        Dim hs As New Hashtable
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
        Dim QryStr As String = "conn.State = " & CInt(conn.State)
        Dim MSG As String = "DBTransactionMySQL"
        Dim method As String = "ExecuteNonQueryTDS_MultipleNew"
        CreateLog(QryStr, MSG, method)
        If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If

        method = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        QryStr = "ExecuteNonQueryTDS_MultipleNew"
        CreateLog(method, MSG, QryStr)
        cmd.Connection = conn
        Try
            ' Step 2 moves from pair to pair. With an odd count, the last item has no partner, and
            ' reading index i + 1 throws; the per-pair handler logs that.
            For i As Integer = 0 To hsparty.Count - 1 Step 2
                Try
                    cmd.CommandText = hsparty.Item(i).ToString
                    cmd.CommandType = CommandType.Text
                    QryStr = "hsparty(i) =" & hsparty.Item(i).ToString
                    MSG = "DBTransactionMySQL"
                    method = "ExecuteNonQueryTDS_MultipleNew Execute Qry"
                    CreateLog(QryStr, MSG, method)
                    ' The scalar is converted to a String; a null result leaves PartyID as
                    ' Nothing.
                    Dim PartyID As String = cmd.ExecuteScalar
                    method = "PartyID=" & PartyID
                    MSG = "DBTransactionMySQL"
                    QryStr = "ExecuteNonQueryTDS_MultipleNew Execute Qry"
                    CreateLog(method, MSG, QryStr)
                    ' A first query returning 57 turns "... MaxPartyId ..." into "... 57 ...". If
                    ' PartyID is Nothing, String.Replace removes the token instead.
                    cmd.CommandText = hsparty.Item(i + 1).ToString.Replace("MaxPartyId", PartyID)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    QryStr = ex.Message
                    MSG = "DBTransactionMySQL"
                    method = "ExecuteNonQueryTDS_MultipleNew Execute Qry"
                    CreateLog(QryStr, MSG, method)
                End Try

            Next
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        Catch ex As Exception
            method = ex.Message
            MSG = "DBTransactionMySQL"
            QryStr = "ExecuteNonQueryTDS_MultipleNew"
            CreateLog(method, MSG, QryStr)
            If conn.State = ConnectionState.Open Then conn.Close()
        End Try
        cmd = Nothing
        Return hs
    End Function
    ''' <summary>
    ''' Same pairing as ExecuteNonQueryTDS_MultipleParty, with the token MaxDedId replaced by the
    ''' first query's scalar. Here any failure is logged and rethrown, so the first failing pair
    ''' stops the batch and the exception reaches the caller. Pairs already run stay applied.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_Multiple27Q(ByVal hsparty As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Hashtable
        Dim hs As New Hashtable
        Dim connStr As String = ""
        Dim obj As New ConnectionSTR()
        connStr = obj.GetConnectionstr(FYear, DatabaseName)
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connStr)
        Dim FinalKey = FYear.ToString & DatabaseName.ToLower.Replace("tdscomp", "")
        Dim QryStr As String = "conn.State = " & CInt(conn.State)
        Dim MSG As String = "DBTransactionMySQL"
        Dim method As String = "ExecuteNonQueryTDS_MultipleNew"
        CreateLog(QryStr, MSG, method)
        If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If

        method = "conn.State = " & CInt(conn.State)
        MSG = "DBTransactionMySQL"
        QryStr = "ExecuteNonQueryTDS_MultipleNew"
        CreateLog(method, MSG, QryStr)
        cmd.Connection = conn
        Try
            For i As Integer = 0 To hsparty.Count - 1 Step 2
                Try
                    cmd.CommandText = hsparty.Item(i).ToString
                    cmd.CommandType = CommandType.Text
                    ' The even-index query's scalar result is substituted into the next query as
                    ' text.
                    Dim Quarter As String = cmd.ExecuteScalar
                    cmd.CommandText = hsparty.Item(i + 1).ToString.Replace("MaxDedId", Quarter)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    CreateLog(ex.Message, "DBTransactionMySQL", "ExecuteNonQueryTDS_Multiple27Q")
                    ' Rethrowing passes the failure to the outer handler, which logs it again,
                    ' closes the connection and rethrows to the caller.
                    Throw
                End Try

            Next
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        Catch ex As Exception
            QryStr = ex.Message
            MSG = "DBTransactionMySQL"
            method = "ExecuteNonQueryTDS_MultipleNew"
            CreateLog(QryStr, MSG, method)
            If conn.State = ConnectionState.Open Then conn.Close()
            ' The caller sees the original exception; the empty table below is returned only when
            ' every pair succeeded.
            Throw
        End Try
        cmd = Nothing
        Return hs
    End Function
End Class
