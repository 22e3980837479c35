' Builds seed SQL for a SectionDetail table as an XML string, converts dates to yyyyMMdd numbers,
' appends lines to a log file, opens a Jet OLE DB connection, ends MySQL sessions on chosen
' databases and runs single parameterized MySQL statements. Module-level fields carry shared state
' between calls: pvt_conn holds the OLE DB connection Connect opens, Glb_TDSPath and Glb_Portno
' pick the server KillConnections talks to, and Database_Main names the database
' UpdateTracesDetails writes to. UpdateTableNew runs a fixed sequence of update steps on a company
' database, and the last of these copies tanregistration rows into Database_Main through
' ExecuteNonQuery. Most helpers catch their own exceptions, log them through CreateLog and return
' False or 0 instead of throwing.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Collections
Imports System.IO
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient
Imports System.Data
Imports System.Globalization
Partial Module Module1
    ''' <summary>
    ''' Each call to Connect replaces this with a new connection object, which stays open after a
    ''' successful call for other code to use.
    ''' </summary>
    Public pvt_conn As OleDbConnection
    Public pvt_connComp As OleDbConnection

    Public pvt_cmd As OleDbCommand
    Public pvt_da As OleDbDataAdapter
    Public pvt_connmysql As MySqlConnection
    Public pvt_comm_mysql As MySqlCommand
    Public pvt_transmysql As MySqlTransaction
    Public DA_mysql As MySqlDataAdapter
    Public DS_Singleuser As DataSet
    Public NewDataBaseComp As String = ""
    ''' <summary>
    ''' Port that KillConnections places in its MySQL connection string.
    ''' </summary>
    Public Glb_Portno As String = "3310"
    Public Glb_ErrorList As String = ""
    Public ALconn As New ArrayList
    Public AL As New ArrayList
    ''' <summary>
    ''' Passed to GetServer by KillConnections to get the server host name.
    ''' </summary>
    Public Glb_TDSPath As String = ""
    Public Glb_SingleUserTdscom As String = ""
    ''' <summary>
    ''' UpdateTracesDetails overwrites this after every insert, so it holds only the result of the
    ''' last one.
    ''' </summary>
    Public issuceed As Boolean = False
    Public strCompname As String

    ''' <summary>
    ''' Database that UpdateTracesDetails searches for existing tanregno values and inserts missing
    ''' rows into.
    ''' </summary>
    Public Database_Main As String = "TDSMain"
    Public Glb_TDSType As String = "MULTIUSER"
    Public Glb_ConStr As String
    Public Glb_IsMyISAM As Boolean = True
    Public FYearFrom As Date = New Date(2025, 4, 1)
    Public MyTheme = WebControlCS.ThemeType.Sphere
    Public GlobalMySqlDrivepath As String = " "
    ''' <summary>
    ''' Returns a fixed XML string in which each query element holds one insert for SectionDetail,
    ''' in the order they should run. Nothing here executes them. A section code can repeat with a
    ''' different description, rate or form value (for example '195' appears five times), so
    ''' TaxSection alone does not identify a row. The later inserts list form before Surcharge, so
    ''' their values match the columns by name rather than by position.
    ''' </summary>
    Public Function createSectionDetailXMLcombo() As String
        Dim xmlstr As String = "<SectionDetail>" &
" <query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('193','Interest on Securities (Non Resident )',10,5,27)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194C','Payment to Sub Contractors/ Advertisement Agency',1,5,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('195','Other Payments to Non-Residents',0,0,27)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('195','Payment to Non-Resident ( Long Term Capital Gains )',20,5,27)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('195','Payment to Non-Resident ( Rent )',20,5,27)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('195','Payment to Non-Resident ( Royality )',50,5,27)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('195','Payment to Non-Resident ( Winning from Lottery / Horse Races etc.)',30,5,27)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('193','Interest on Securities (Resident)',10,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194A','Interest other than Interest on Securities',10,5,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194B','Winnings from Lottery or Crossword Puzzle',30,5,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194BB','Winnings from Horse Races',30,5,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194C','Payment to Other Contractors',2,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194D','Insurance Commission',10,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194G','Commission on Sale of Lottery Ticket',10,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194J','Fees for Professional or Technical Services',5,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194','Dividend',10,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194E','Non Resident Sportsman or Sport Association',10,5,27)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194B','Winning of Lotteries or Crossword Puzzle',30,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194I','Rent to Individual or HUF',15,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194I','Rent to other than Individual or HUF',20,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194H','Commission ( After 31/05/2002 )',5,5,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('192','Salary',0,0,24)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194EE','Payment For National Saving Scheme',20,0,26)</query>" &
  "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194F','Payment For Repurchase of Units',20,0,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Alcoholic liquor for human consumption',1,0,28)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Timber obtained under a forest lease',2.5,0,28)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Timber obtained under any mode other than forest lease',2.5,0,28)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Any other forest product not being timber or tendu leave',2.5,0,28)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Scrap',1,0,28)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Parking Lot',2,0,28)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Toll Plaza',2,0,28)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Mining and Quarrying',2,0,28)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('206C','Tendu leaves',5,0,28)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194LA','Payment of Compensation for Immovable Property',10,0,26)</query>" &
 "<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194IA','Sale Consideration of Non-Agricultural Land',1,0,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194LBA','Payment by business trust to its unit holder',10,0,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194LBA','Payment by business trust to its unit holder',5,0,27)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194DA','Payment in respect of Life Insurance Policy',2,0,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194LBB','Income from Units of Investment Fund',10,0,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194LBB','Income from Units of Investment Fund',10,0,27)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('192A','PF Withdrawal before 5 years',10,0,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('194IA','TDS on sale of Immovable property',1,0,26)</query>" &
"<query>Insert into SectionDetail(TaxSection,Description,TaxRate,Surcharge,form) values ('192A','PF Withdrawal before 5 years',10,0,27)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194LBC','Income in respect of investment in securitization trust',30,26,0)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194LBC','Income in respect of investment in securitization trust',30,27,0)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('206C','Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)',1,28,0)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('206C','Services (TDS not deducted) for which cash received exceeds 2 lacs',1,28,0)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194IC','Payment under specified agreement',10,26,0)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19',2,26,0)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19',2,27,0)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194K','Income from mutual fund units',10,26,0)</query>" &
"<query>insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('206C','Sale of other goods for which cash received exceeds 2 lacs',1,28,0)</query>" &
"</SectionDetail>"
        ' A new string is built on every call, so callers may change the returned text freely.
        Return xmlstr
    End Function
    ''' <summary>
    ''' Returns the date as a yyyyMMdd number, so numeric order matches date order and results
    ''' compare directly. A string such as "05/04/2025" parses under the exact dd/MM/yyyy pattern to
    ''' 20250405. Any other argument type, or a parse failure, leaves the result at 0.
    ''' </summary>
    Public Function GetDateNumber(ByVal Date_To_Number As Object) As Double
        Dim RetDate As Double = 0.0
        Try
            If TypeOf Date_To_Number Is String Then
                ' ParseExact uses the invariant culture, so the machine's regional settings do not
                ' change how day and month are read. A differently laid-out string such as
                ' "2025-04-05" throws, and the catch logs it and returns 0.
                RetDate = Val(Date.ParseExact(Date_To_Number, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd"))
            ElseIf TypeOf Date_To_Number Is DateTime Then
                RetDate = Val(DirectCast(Date_To_Number, DateTime).ToString("yyyyMMdd"))
            ElseIf TypeOf Date_To_Number Is DateTime Then
                RetDate = Val(DirectCast(Date_To_Number, DateTime).ToString("yyyyMMdd"))
            End If
        Catch ex As Exception
            ' The exception is logged, but the caller gets 0 and cannot tell a bad date from a
            ' missing one.
            CreateLog("Exception = " & ex.Message, "Module1", "GetDateNumber")
        End Try
        Return RetDate
    End Function
    ''' <summary>
    ''' Appends one line per call to LogImportTDS.log in the application folder, creating the file
    ''' if it is missing (the True argument means append). Each line has a timestamp, the form name,
    ''' the function name and the message, joined by " - -". FFF drops trailing zeros, so a time
    ''' reads like "20250405 1432 : 07.5". A failure to write is swallowed by the inner Catch, and
    ''' the message box appears only if the cleanup in Finally throws.
    ''' </summary>
    Public Sub CreateLog(ByVal Msgg As String, ByVal formName As String, ByVal FunctionName As String)
        Dim log As StreamWriter
        Try
            Try
                log = New StreamWriter(My.Application.Info.DirectoryPath & "\LogImportTDS.log", True)
                log.WriteLine(DateTime.Now.ToString("yyyyMMdd HHmm : ss.FFF") + " - -" + formName + " - -" + FunctionName + " - -" + Msgg + " - -")
            Catch
            Finally
                ' The constructor can throw before log is assigned, so the Nothing check keeps
                ' cleanup from running on a writer that was never made.
                If log IsNot Nothing Then
                    log.Flush()
                    log.Close()
                    log.Dispose()
                End If
            End Try
        Catch ex As Exception
            MessageBox.Show("Log : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens pvt_conn on the Jet 4.0 provider with Path as the data source. On success the
    ''' connection stays open for other code. On any failure it returns False without logging, and
    ''' pvt_conn keeps the unopened connection object.
    ''' </summary>
    Public Function Connect(ByVal Path As String) As Boolean
        Dim cs As String = Nothing
        Dim dict As Boolean
        Try
            pvt_conn = New OleDbConnection()
            cs = "Provider=Microsoft.Jet.OLEDB.4.0;" & "user id=admin;Jet OLEDB:Database Password=<DB_PASSWORD>;Data Source=" & Path
            pvt_conn.ConnectionString = cs
            pvt_conn.Open()
            Return True
        Catch ex As Exception
            dict = False
        End Try
        Return dict
    End Function
    ''' <summary>
    ''' Reads the server's process list through information_schema, then, for each database name in
    ''' ALcon, issues KILL for every session whose db column matches that name. Sessions with no
    ''' current database have a null db and are never matched.
    ''' </summary>
    Public Function KillConnections(ByVal ALcon As ArrayList) As Boolean
        Dim success As Boolean = True

        Dim Myconn As New MySqlCommand
        Dim Connectionmysql As MySqlConnection
        Try
            Dim PortNo As String = Glb_Portno
            Dim Server As String = GetServer(Glb_TDSPath)

            Dim ConStr As String = "Server=" & Server & ";Database=" & "information_schema" & ";User ID=root" & ";Password=YOUR_DB_PASSWORD" & ";Pooling=true" & ";Port=" & PortNo & ";"
            Connectionmysql = New MySqlConnection(ConStr)
            Dim Ds As New DataSet
            ' Fill opens and closes the connection itself, so the explicit Open below is needed
            ' before the KILL commands can run.
            Dim sqlDA As New MySqlDataAdapter("SHOW FULL PROCESSLIST;", Connectionmysql)
            sqlDA.Fill(Ds, "Process")
            If Ds IsNot Nothing Then
                If Ds.Tables("Process") IsNot Nothing Then
                    Connectionmysql.Open()
                    For i As Integer = 0 To ALcon.Count - 1
                        ' This is a DataTable filter expression using LIKE, so % or * in a name
                        ' acts as a wildcard. A name containing a single quote makes the
                        ' expression invalid; that throws, which leads to the log-and-False path.
                        Dim rowsDataList As DataRow() = Ds.Tables("Process").Select("db Like '" & ALcon(i) & "'")
                        If rowsDataList.Length > 0 Then
                            For Each drCurrentRow As DataRow In rowsDataList
                                ' Id is the process identifier from the process list, and KILL
                                ' ends that session on the server.
                                Dim Myconn3 As New MySqlCommand("Kill " & drCurrentRow("Id").ToString() & ";", Connectionmysql)
                                Myconn3.ExecuteNonQuery()
                            Next
                        End If
                    Next
                    success = True
                    Connectionmysql.Close()

                End If
            End If

        Catch ex As Exception
            ' Sessions already killed before the exception stay ended; the caller only sees False.
            If Connectionmysql.State = ConnectionState.Open Then
                Connectionmysql.Close()
            End If
            CreateLog(ex.Message, "Module1", "KillConnections")
            Return False
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Opens a separate connection for each statement with no transaction, so a series of calls is
    ''' not atomic. FYear is not used here. Values, where given, are bound in order as @p0, @p1, ...
    ''' On error the exception message is logged, but not the SQL, and False is returned.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal SqlStr As String, ByVal FYear As Integer, ByVal DatabaseName As String, ByVal ParamArray Values() As Object) As Boolean
        ' Each call writes a start line and, on success, an execution line and an end line, so the
        ' log grows by three lines per statement.
        CreateLog("Strat Call", "DBTransactionMySQL", "ExecuteNonQuery")
        Dim success As Boolean = True
        Dim Myconn As New MySqlCommand
        ' A new connection is created for each call to the database that ConnectionString builds
        ' for DatabaseName.
        Dim Connectionmysql As New MySqlConnection(ConnectionString(DatabaseName))
        Try
            If Connectionmysql.State = ConnectionState.Closed Then
                Connectionmysql.Open()
            End If

            Myconn.Connection = Connectionmysql
            Myconn.CommandText = SqlStr
            For i As Integer = 0 To Values.Length - 1
                ' AddWithValue takes the MySQL type from each value's runtime type. For example,
                ' Values = {"ABC", 5} binds @p0 as text and @p1 as an integer, and the SQL must
                ' refer to these exact names.
                Myconn.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            ' The affected-row count is discarded, so a statement that changes no rows still
            ' returns True.
            Myconn.ExecuteNonQuery()
            CreateLog("Execution Done", "Module1", "ExecuteNonQuery")


            If Connectionmysql.State = ConnectionState.Open Then
                Connectionmysql.Close()
            End If
            Myconn = Nothing
            Connectionmysql = Nothing
        Catch ex As Exception
            ' The connection is closed on both the success path and the error path, so no open
            ' connection outlives the call.
            If Connectionmysql.State = ConnectionState.Open Then
                Connectionmysql.Close()
            End If
            CreateLog(ex.Message, "Module1", "ExecuteNonQuery")
            Return False
        End Try

        CreateLog("End Call", "Module1", "ExecuteNonQuery")
        Return success
    End Function
    ''' <summary>
    ''' Maps a type's Name to a marker character: empty for the listed integer, boolean, binary and
    ''' floating names, "d" for date names, "T" for TimeSpan, and a single quote for everything
    ''' else. Matching is on the exact name only; for example, System.String gets "'". Or does not
    ''' short-circuit, but each test only reads Name, so evaluating all of them has no side effect.
    ''' </summary>
    Public Function getDSColumnType(ByVal fldType As Type) As String
        If fldType.Name = "BigInt" Or fldType.Name = "Integer" Or fldType.Name = "SmallInt" Or fldType.Name = "TinyInt" Or fldType.Name = "UnsignedBigInt" Or fldType.Name = "UnsignedInt" Or fldType.Name = "UnsignedSmallInt" Or fldType.Name = "UnsignedTinyInt" Or fldType.Name = "Int32" Then
            Return ""
        ElseIf fldType.Name = "Binary" Or fldType.Name = "Boolean" Then
            Return ""
        ElseIf fldType.Name = "Decimal" Or fldType.Name = "Double" Or fldType.Name = "Numeric" Or fldType.Name = "Single" Or fldType.Name = "VarNumeric" Then
            Return ""
        ElseIf fldType.Name = "Date" Or fldType.Name = "DBDate" Or fldType.Name = "DateTime" Then
            Return "d"
        ElseIf fldType.Name = "TimeSpan" Then
            Return "T"
        End If
        Return "'"
    End Function
    ''' <summary>
    ''' Returns "0" for the listed integer and floating names and "" for all other types. For
    ''' example, Double gives "0", while DateTime and Boolean give "".
    ''' </summary>
    Public Function getDSDataType(ByVal fldType As Type) As String
        If fldType.Name = "BigInt" Or fldType.Name = "Integer" Or fldType.Name = "SmallInt" Or fldType.Name = "TinyInt" Or fldType.Name = "UnsignedBigInt" Or fldType.Name = "UnsignedInt" Or fldType.Name = "UnsignedSmallInt" Or fldType.Name = "UnsignedTinyInt" Or fldType.Name = "Int32" Then
            Return "0"
        ElseIf fldType.Name = "Decimal" Or fldType.Name = "Double" Or fldType.Name = "Numeric" Or fldType.Name = "Single" Or fldType.Name = "VarNumeric" Then
            Return "0"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Runs the update steps on the company database in a fixed order, starting with CreateTable.
    ''' InsertIntoSectionRate runs only when FYear is 2020 or later, so 2019 skips it while 2020
    ''' includes it. If any step throws, the remaining steps are skipped and the error is logged
    ''' under "FrmLogin".
    ''' </summary>
    Public Sub UpdateTableNew(NewDataBase_Comp As String, ByVal FYear As Integer)
        Try

            CreateTable(FYear, NewDataBase_Comp)
            If FYear >= 2020 Then
                InsertIntoSectionRate(FYear, NewDataBase_Comp)
            End If

            UpdateSectionDescription(FYear, NewDataBase_Comp)
            UpdateSectionsNew(FYear, NewDataBase_Comp)
            updatesectiondetail2010New(FYear, NewDataBase_Comp)
            UpdateTracesDetails(FYear, NewDataBase_Comp)
        Catch ex As Exception
            CreateLog(ex.Message, "FrmLogin", "UpdateTableNew")
        End Try
    End Sub

    ''' <summary>
    ''' Copies login rows from the company database's tanregistration into Database_Main. Each row's
    ''' tanregno is looked up first, and a row is inserted only when no match exists, so running
    ''' this again does not add rows that are already there. Each lookup and insert is a separate
    ''' statement with its own connection, so a failure partway leaves the earlier inserts in place.
    ''' </summary>
    Private Sub UpdateTracesDetails(ByVal Fyear As Integer, ByVal DatabaseComp As String)
        Try
            Dim DSTraces As DataSet
            DSTraces = GetDataset_Multiuser("SELECT * FROM tanregistration", "tanregistration", DatabaseComp)

            If DSTraces IsNot Nothing Then
                If DSTraces.Tables.Count > 0 Then
                    If DSTraces.Tables(0).Rows.Count > 0 Then
                        For Each dsRCon As DataRow In DSTraces.Tables(0).Rows
                            ' EscapeString escapes quotes and similar characters, so a value
                            ' containing an apostrophe does not end the SQL literal early.
                            Dim ds As DataSet = GetDataset_Multiuser("SELECT * FROM tanregistration where tanregno='" & MySqlHelper.EscapeString(dsRCon("tanregno").ToString) & "' ", "tanregistration", Database_Main)
                            If ds IsNot Nothing Then
                                If ds.Tables.Count > 0 Then
                                    ' A row is inserted only when the lookup returns a table with
                                    ' zero rows. A Nothing dataset, or one with no tables, skips
                                    ' the row silently.
                                    If ds.Tables(0).Rows.Count = 0 Then
                                        ' Values are trimmed before insert, so leading and
                                        ' trailing spaces from the company database are not stored
                                        ' in Database_Main.
                                        issuceed = ExecuteNonQuery("insert into tanregistration (strUserName,strPassword,tanregno) values('" & MySqlHelper.EscapeString(dsRCon("strUserName").ToString.Trim) & "','" & MySqlHelper.EscapeString(dsRCon("strPassword").ToString.Trim) & "','" & MySqlHelper.EscapeString(dsRCon("tanregno").ToString.Trim) & "') ", Fyear, Database_Main)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "FrmLogin", "UpdateTracesDetails")
        End Try
        ' GC.Collect sits outside the Try, so it runs after both normal completion and a logged
        ' exception.
        GC.Collect()
    End Sub

End Module
