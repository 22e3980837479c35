' Builds connection strings for either a per-fiscal-year Access database file or a MySQL server,
' and runs action and select statements against whichever one the shared ConnectionType selects.
' Statement failures are logged instead of thrown, and the table-setup routine relies on that. It
' probes each annexure and rate table with a SELECT and creates the table when the probe returns
' no tables. Otherwise it issues an ALTER that adds the Regime column, letting a duplicate-column
' error pass quietly. Once the tables exist, the rate-seeding routines are called, and the
' education cess seeding is the last method here. A separate check decides whether income tax and
' surcharge rows for a given year are already present.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.IO

Partial Public Class DBTransaction

    ''' <summary>
    ''' Only ConnectionType 0 and 1 produce a string; any other value returns the empty initial
    ''' string. For Access, the fiscal year picks a subfolder of the startup folder named FYear, a
    ''' dash and FYear + 1 (a value of 10 would give folder "10-11"), and that folder holds
    ''' DatbaseName.mdb. For MySQL, FYear plays no part, and the server, port and DatbaseName
    ''' globals fully decide the target.
    ''' </summary>
    Public Function GetConnectionstr(ByVal FYear As Integer) As String
        Dim strConnection As String = ""
        Dim StrFinYr As String = ""
        ' The parentheses make the addition happen before the & converts both numbers to text;
        ' without them the + would be applied to the partly built string.
        StrFinYr = FYear & "-" & (FYear + 1)
        If ConnectionType = 0 Then
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;user id=admin;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Data Source=" & Application.StartupPath & "\" & StrFinYr & "\" & DatbaseName & ".mdb"
        ElseIf ConnectionType = 1 Then
            strConnection = "Server=" & Global_ServerName & ";Port=" & Global_PortNo & ";Database=" & DatbaseName & ";UID=root;Password=YOUR_DB_PASSWORD;"
        End If

        Return strConnection
    End Function

    ''' <summary>
    ''' Runs one non-query statement on a new connection and closes it afterwards. A statement that
    ''' fails is logged together with its text, and the method still returns True. Only a failure
    ''' before execution, such as a connection that cannot be opened, returns False. With a
    ''' ConnectionType other than 0 or 1 no branch runs and the function ends with its default
    ''' value, False.
    ''' </summary>
    Public Function InsertUpdateQueryTDS(ByVal QueryString As String, ByVal FYear As Integer) As Boolean
        Dim strConnection As String = ""
        strConnection = GetConnectionstr(FYear)
        Try
            If ConnectionType = 0 Then
                Dim cmd As New OleDbCommand(QueryString)
                Dim conn As New OleDbConnection(strConnection)
                ' A newly constructed connection is always Closed, so this opens it every time; an
                ' Open failure skips the inner Try and lands in the outer Catch, which returns
                ' False.
                If conn.State = ConnectionState.Closed Then conn.Open()
                cmd.Connection = conn
                Try
                    cmd.ExecuteNonQuery()
                    If conn.State = ConnectionState.Open Then
                        conn.Close()
                    End If
                Catch ex As Exception
                    ' Statement errors, for example dropping a missing table or adding a column
                    ' that already exists, stop here and are not rethrown, so CreateDefaultTables
                    ' can continue its sequence after them.
                    CreateLog("Exception = " & ex.Message, "DBTransaction", "InsertUpdateQueryTDS")
                    CreateLog("QueryString = " & QueryString, "DBTransaction", "InsertUpdateQueryTDS")
                    If conn.State = ConnectionState.Open Then
                        conn.Close()
                    End If
                End Try
                cmd = Nothing
                ' Reached whether ExecuteNonQuery succeeded or was caught above, so True only
                ' means the connection opened.
                Return True
            ElseIf ConnectionType = 1 Then
                Dim cmd As New MySqlCommand(QueryString)
                Dim conn As New MySqlConnection(strConnection)
                ' Same open, execute, close pattern as the Access branch, using the MySQL client
                ' types.
                If conn.State = ConnectionState.Closed Then conn.Open()
                cmd.Connection = conn
                Try
                    cmd.ExecuteNonQuery()
                    If conn.State = ConnectionState.Open Then
                        conn.Close()
                    End If
                Catch ex As Exception
                    CreateLog("Exception = " & ex.Message, "DBTransaction", "InsertUpdateQueryTDS")
                    CreateLog("QueryString = " & QueryString, "DBTransaction", "InsertUpdateQueryTDS")
                    If conn.State = ConnectionState.Open Then
                        conn.Close()
                    End If
                End Try
                cmd = Nothing
                Return True
            End If
        Catch ex As Exception
            ' Only errors raised outside the inner Try arrive here, such as a malformed connection
            ' string or an unreachable server.
            CreateLog("Exception = " & ex.Message, "DBTransaction", "InsertUpdateQueryTDS")
            CreateLog("QueryString = " & QueryString, "DBTransaction", "InsertUpdateQueryTDS")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataSet through a data adapter, which opens and closes the connection by itself. On
    ''' any error the DataSet comes back with zero tables, and CreateDefaultTables reads
    ''' Tables.Count = 0 as meaning the queried table or column does not exist. A ConnectionType
    ''' other than 0 or 1 reaches the end without a Return, so the result is Nothing.
    ''' </summary>
    Public Function SelectQueryTDS(ByVal QueryString As String, ByVal FYear As Integer) As DataSet
        Dim strConnection As String = ""
        strConnection = GetConnectionstr(FYear)
        Dim ds As New DataSet
        Try
            If ConnectionType = 0 Then
                ds = New DataSet
                Dim oledbda As New OleDbDataAdapter(QueryString, strConnection)
                ' Fill adds a table even when the query returns no rows, so an existing but empty
                ' table gives one table, while a failing query gives none.
                oledbda.Fill(ds)
                Return ds
            ElseIf ConnectionType = 1 Then
                ds = New DataSet
                Dim mysqlda As New MySqlDataAdapter(QueryString, strConnection)
                mysqlda.Fill(ds)
                Return ds
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "DBTransaction", "SelectQueryTDS")
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Returns False only when form10e_incometax has at least one row for fyear and
    ''' form10e_surcharge has more than two rows for it; every other case returns True. For example,
    ''' 6 tax rows and 3 surcharge rows give False, while 6 tax rows with 2 surcharge rows give
    ''' True. Global_FYear chooses the database, and fyear only filters the rows.
    ''' </summary>
    Public Function IsUpdateRequiredForNewYear(ByVal fyear As Integer) As Boolean
        Dim strQuery As String = ""
        Dim status As Boolean = True

        Dim ds As New DataSet

        Try
            CreateLog("fyear = " & fyear, "DBTransaction", "IsUpdateRequiredForNewYear")
            ' fyear is placed into the SQL as a bare number, matching the Double fyear column.
            strQuery = "Select * from form10e_incometax where fyear=" & fyear
            ds = SelectQueryTDS(strQuery, Global_FYear)
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                status = False
                CreateLog("Status = " & status & ", fyear = " & fyear, "DBTransaction", "IsUpdateRequiredForNewYear - form10e_incometax")

            End If

            strQuery = "Select * from form10e_surcharge where fyear=" & fyear
            ds = SelectQueryTDS(strQuery, Global_FYear)
            ' status is False here only if income tax rows were found, so both tables must hold
            ' data for the year to keep False.
            If status = False AndAlso ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 2 Then
                status = False
            Else
                ' This branch also covers a missing surcharge table, whose failed query returns a
                ' DataSet with no tables.
                status = True
            End If

        Catch ex As Exception
            ' An exception leaves status at whatever value it held when thrown.
            CreateLog("Error = " & ex.Message.ToString, "DBTransaction", "IsUpdateRequiredForNewYear")
        End Try
        Return status
    End Function

    ''' <summary>
    ''' The value "Update" first drops the four rate tables so that they are rebuilt and reseeded.
    ''' Each of the six tables is then probed and either created or given a Regime column. Returns
    ''' True after seeding, or returns True early for "New" when the surcharge table already has
    ''' Regime; after any exception it drops the rate tables and returns False.
    ''' </summary>
    Public Function CreateDefaultTables(ByVal strCondition As String) As Boolean
        Dim ds As New DataSet
        Dim SQlString As String = ""

        ' DDL and seeding go through this second instance, while the probes call SelectQueryTDS on
        ' the current one; both resolve the connection from the same globals.
        Dim dbcls As New DBTransaction
        ' The wait form is shown only after the drops, and each exit path closes it: the early
        ' return, the normal end and the Catch.
        Dim wwait As New Frm_Wait
        Try
            'Drop the rate tables only if an update is initiated, if the option is New then do not delete this data
            If strCondition = "Update" Then
                SQlString = "Drop table  form10e_surcharge"
                ' A drop of a table that does not exist is logged inside InsertUpdateQueryTDS and
                ' does not interrupt the run. The two annexure tables are never dropped here, so
                ' their rows survive an update.
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
                SQlString = "Drop table  form10e_rebate87"
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
                SQlString = "Drop table  form10e_incometax"
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
                SQlString = "Drop table  form10e_education"
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            End If

            wwait.Show()
            ' The message switches to the data phase just before seeding starts.
            wwait.StartWaiting("Creating Database")

            'Table for New Annexure starts here 

            SQlString = "Select * from form10e_annexurei"
            ds = SelectQueryTDS(SQlString, Global_FYear)
            ' Zero tables means the probe failed, taken as the table being absent; an existing
            ' empty table goes to the ALTER branch instead.
            If ds.Tables.Count = 0 Then

                If ConnectionType = 1 Then
                    ' The MySQL variant quotes names with backticks and chooses the storage engine
                    ' from Glb_IsMyISAM; the Access variant declares the same columns with Jet's
                    ' AUTOINCREMENT and text(n) types.
                    SQlString = "CREATE TABLE form10e_annexurei (`ID` bigint(20) Primary key DEFAULT NULL AUTO_INCREMENT,`CompanyId` Double, `FYear` Double," _
                                       & "`SalArrear` Double,`PayGratuity` Double,`PayComp` Double,`PayPension` Double,`Annexure` varchar(255) ," _
                                       & "`IncSalary` Double,`IncArrears` Double,`TotInc` Double,`TaxTotInc` Double," _
                                       & "`TaxIncSalary` Double,`TaxIncArrears` Double, `TaxCompuTableA` Double, `Reliefus89` Double, `Extra1` Double, `Extra2` Double," _
                                       & "`ExtraC1` varchar(255), `ExtraC2` varchar(255),Regime varchar(100))ENGINE=" & IIf(Glb_IsMyISAM = True, "MyISAM", "INNODB") & ";"
                ElseIf ConnectionType = 0 Then
                    SQlString = "CREATE TABLE form10e_annexurei (ID  AUTOINCREMENT PRIMARY KEY,CompanyId Double , FYear Double," _
                                    & "SalArrear Double ,PayGratuity Double,PayComp Double,PayPension Double,Annexure varchar(255) ," _
                                    & "IncSalary Double,IncArrears Double ,TotInc Double,TaxTotInc Double ,TaxIncSalary Double," _
                                    & "TaxIncArrears Double, TaxCompuTableA Double, Reliefus89 Double, Extra1 Double," _
                                    & "Extra2 Double,ExtraC1 varchar(255) , ExtraC2 varchar(255),Regime text(100) )"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            Else

                'Add column regime to the existing table
                If ConnectionType = 1 Then
                    ' Runs on every call for an existing table; once Regime is present this ALTER
                    ' fails and is only logged.
                    SQlString = "alter TABLE form10e_annexurei add column Regime varchar(100);"
                ElseIf ConnectionType = 0 Then
                    SQlString = "alter TABLE form10e_annexurei add column Regime text(100);"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            End If

            'Table for New Annexure part 2 start from here
            SQlString = "Select * from form10e_annexureipart2"
            ds = SelectQueryTDS(SQlString, Global_FYear)
            If ds.Tables.Count = 0 Then

                If ConnectionType = 1 Then
                    SQlString = "CREATE TABLE  form10e_annexureipart2 (  `ID` bigint(20) Primary key DEFAULT NULL AUTO_INCREMENT," _
                    & "  `Form10eID` INTEGER ," _
                    & "  `CompanyId` DOUBLE ," _
                    & "  `FYear` DOUBLE ," _
                    & "  `PreFYear` varchar(255) ," _
                    & "  `IncPFYear` DOUBLE   ," _
                    & "  `ArearPFYear` DOUBLE   ," _
                    & "  `TotInc` DOUBLE," _
                    & "  `TaxIncPFYear` DOUBLE," _
                    & "  `TaxTotInc` DOUBLE," _
                    & "  `DiffTax` DOUBLE," _
                    & "  `Extra1` DOUBLE," _
                    & "  `Extra2` DOUBLE," _
                    & "  `ExtraC1` varchar(255) ," _
                    & "  `ExtraC2` varchar(255),Regime varchar(100))ENGINE=" & IIf(Glb_IsMyISAM = True, "MyISAM", "INNODB") & ";"

                ElseIf ConnectionType = 0 Then
                    ' Same columns as the MySQL variant, declared with Jet types.
                    SQlString = "CREATE TABLE  form10e_annexureipart2 (  `ID` AUTOINCREMENT PRIMARY KEY ," _
                   & "  `Form10eID` INTEGER ," _
                   & "  `CompanyId` DOUBLE ," _
                   & "  `FYear` DOUBLE ," _
                   & "  `PreFYear` varchar(255)  ," _
                   & "  `IncPFYear` double   ," _
                   & "  `ArearPFYear` double   ," _
                   & "  `TotInc` double   ," _
                   & "  `TaxIncPFYear` double   ," _
                   & "  `TaxTotInc` double  ," _
                   & "  `DiffTax` double   ," _
                   & "  `Extra1` double    ," _
                   & "  `Extra2` double    ," _
                   & "  `ExtraC1` varchar(255)  ," _
                   & "  `ExtraC2` varchar(255),Regime text(100) );"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            Else

                'Add column regime to the existing table
                If ConnectionType = 1 Then
                    SQlString = "alter TABLE form10e_annexureipart2 add column Regime varchar(100);"
                ElseIf ConnectionType = 0 Then
                    SQlString = "alter TABLE form10e_annexureipart2 add column Regime text(100);"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)

            End If

            'Table for Education from here
            SQlString = "Select * from form10e_education"
            ' The education, income tax, rebate and surcharge probes follow the same
            ' create-or-alter pattern; under "Update" these tables were just dropped, so they take
            ' the create branch.
            ds = SelectQueryTDS(SQlString, Global_FYear)
            If ds.Tables.Count = 0 Then

                If ConnectionType = 1 Then
                    SQlString = "CREATE TABLE  form10e_education (`ID` bigint(20) Primary key DEFAULT NULL AUTO_INCREMENT," _
                     & "  `fyear` Double," _
                     & "  `edurate` Double,Regime varchar(100)) ENGINE=" & IIf(Glb_IsMyISAM = True, "MyISAM", "INNODB") & ";"

                ElseIf ConnectionType = 0 Then
                    SQlString = "CREATE TABLE  form10e_education (  `ID` AUTOINCREMENT PRIMARY KEY ," _
                     & "  `fyear` Double," _
                     & "  `edurate` Double,Regime text(100))  ;"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            Else

                'Add column regime to the existing table
                If ConnectionType = 1 Then
                    SQlString = "alter TABLE form10e_education add column Regime varchar(100);"
                ElseIf ConnectionType = 0 Then
                    SQlString = "alter TABLE form10e_education add column Regime text(100);"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)

            End If

            'New Table for income Tax from here

            SQlString = "Select * from form10e_incometax"
            ds = SelectQueryTDS(SQlString, Global_FYear)
            If ds.Tables.Count = 0 Then

                If ConnectionType = 1 Then
                    SQlString = "CREATE TABLE  form10e_incometax (`ID` bigint(20) Primary key DEFAULT NULL AUTO_INCREMENT," _
                              & "  `fyear` Double," _
                              & "  `rstart` Double," _
                              & "  `rend` Double," _
                              & "  `rate` Double," _
                              & "  `astatus` varchar(255),Regime varchar(100)) ENGINE=" & IIf(Glb_IsMyISAM = True, "MyISAM", "INNODB") & " ;"
                ElseIf ConnectionType = 0 Then
                    SQlString = "CREATE TABLE  form10e_incometax (`ID` AUTOINCREMENT PRIMARY KEY ," _
                 & "  `fyear` Double," _
                 & "  `rstart` Double," _
                 & "  `rend` Double," _
                 & "  `rate` Double," _
                 & "  `astatus` text(255),Regime text(100))"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            Else

                'Add column regime to the existing table
                If ConnectionType = 1 Then
                    SQlString = "alter TABLE form10e_incometax add column Regime varchar(100);"
                ElseIf ConnectionType = 0 Then
                    SQlString = "alter TABLE form10e_incometax add column Regime text(100);"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)

            End If

            'New Table for rebate from here
            SQlString = "Select * from form10e_rebate87"
            ds = SelectQueryTDS(SQlString, Global_FYear)
            If ds.Tables.Count = 0 Then

                If ConnectionType = 1 Then
                    SQlString = "CREATE TABLE  form10e_rebate87 (  `ID` bigint(20) Primary key DEFAULT NULL AUTO_INCREMENT," _
                    & "  `fyear` Double," _
                    & "  `rstart` Double," _
                    & "  `rend` Double," _
                    & "  `rvalue` Double,Regime varchar(100)) ENGINE=" & IIf(Glb_IsMyISAM = True, "MyISAM", "INNODB") & ";"
                ElseIf ConnectionType = 0 Then
                    SQlString = "CREATE TABLE  form10e_rebate87 (`ID` AUTOINCREMENT PRIMARY KEY ," _
                & "  `fyear` Double," _
                & "  `rstart` Double," _
                & "  `rend` Double," _
                & "  `rvalue` Double,Regime text(100))"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            Else

                'Add column regime to the existing table
                If ConnectionType = 1 Then
                    SQlString = "alter TABLE form10e_rebate87 add column Regime varchar(100);"
                ElseIf ConnectionType = 0 Then
                    SQlString = "alter TABLE form10e_rebate87 add column Regime text(100);"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            End If

            'New Table for surcharge from here
            SQlString = "Select * from form10e_surcharge"
            ' Surcharge is probed last because its result decides whether the seeding below runs
            ' at all.
            ds = SelectQueryTDS(SQlString, Global_FYear)
            If ds.Tables.Count = 0 Then

                If ConnectionType = 1 Then
                    SQlString = "CREATE TABLE  form10e_surcharge (`ID` bigint(20) Primary key DEFAULT NULL AUTO_INCREMENT,`fyear` Double," _
                   & "  `rstart` Double," _
                   & " `rend` Double," _
                   & "  `surrate` Double,Regime varchar(100)) ENGINE=" & IIf(Glb_IsMyISAM = True, "MyISAM", "INNODB") & " ;"
                ElseIf ConnectionType = 0 Then
                    SQlString = "CREATE TABLE  form10e_surcharge (`ID` AUTOINCREMENT PRIMARY KEY ," _
                 & "  `fyear` Double," _
                 & "  `rstart` Double," _
                 & "  `rend` Double," _
                 & "  `surrate` Double,Regime text(100))"
                End If
                dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            ElseIf ds.Tables.Count > 0 Then

                ' Unlike the other tables, this one tests for Regime directly: selecting a missing
                ' column fails and yields zero tables.
                SQlString = "Select Regime from form10e_surcharge"
                ds = SelectQueryTDS(SQlString, Global_FYear)
                ' A missing Regime column is added and seeding follows. If the column exists and
                ' strCondition is "New", the method stops with True without reseeding, after the
                ' other tables have already been created or altered above.
                If ds IsNot Nothing AndAlso ds.Tables.Count = 0 Then
                    If ConnectionType = 1 Then
                        SQlString = "alter TABLE form10e_surcharge add column Regime varchar(100);"
                    ElseIf ConnectionType = 0 Then
                        SQlString = "alter TABLE form10e_surcharge add column Regime text(100);"
                    End If
                    dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
                ElseIf strCondition = "New" Then
                    wwait.Close()
                    Return True
                End If

            End If

            ' Reached when the surcharge table was created or given Regime, or when strCondition
            ' is not "New". The four seeding routines run in this order and their Boolean results
            ' are not checked; the education routine empties its table before inserting.
            wwait.StartWaiting("Inserting Data to Database")
            InsertInto_form10e_incometax()
            InsertInto_form10e_education()
            InsertInto_form10e_surcharge()
            InsertInto_form10e_rebate87()

            wwait.Close()
            Return True
        Catch ex As Exception

            ' Cleanup drops only the four rate tables, so a later run recreates and reseeds them,
            ' while the annexure tables stay in place.
            SQlString = "Drop table  form10e_surcharge"
            dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            SQlString = "Drop table  form10e_rebate87"
            dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            SQlString = "Drop table  form10e_incometax"
            dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)
            SQlString = "Drop table  form10e_education"
            dbcls.InsertUpdateQueryTDS(SQlString, Global_FYear)

            wwait.Close()
            ds = Nothing
            SQlString = Nothing
            ' The error goes straight to a log file in the startup folder rather than through
            ' CreateLog.
            File.AppendAllText(Application.StartupPath & "\\LogTDSGold.log", "Error in CreateDefaultTables. Error is :" & ex.Message.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the contents of the education cess table with a fixed list of 30 rows keyed by
    ''' fyear: 16 with rate 4 for the newest years, then 11 with rate 3 and 3 with rate 2 for older
    ''' years. Each of the seven most recent years gets two rows with the same rate, one with regime
    ''' '' and one with 'old'; older years get only the '' row. Returns True at the end, and the
    ''' Catch path shows a message and falls through to the default False.
    ''' </summary>
    Public Function InsertInto_form10e_education() As Boolean
        Dim QueryString As String = ""
        Dim dbcls As New DBTransaction
        Try
            If ConnectionType = 1 Then
                ' TRUNCATE empties the MySQL table and restarts its auto-increment counter; Jet
                ' SQL has no TRUNCATE, so the Access path uses DELETE.
                QueryString = "truncate table form10e_education"
            Else
                QueryString = "Delete From form10e_education"
            End If

            ' If the clear fails it is only logged, and the inserts still run on top of any rows
            ' left behind.
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)


            ' Each insert opens its own connection; a failed insert is logged and the remaining
            ' ones still run, because InsertUpdateQueryTDS does not throw on statement errors.
            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2026,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2026,4,'old');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2025,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2025,4,'old');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2024,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2024,4,'old');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2023,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2023,4,'old');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2022,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2022,4,'old');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2021,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2021,4,'old');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2020,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2020,4,'old');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            ' From here on each year gets only the '' regime row.
            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2019,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2018,4,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            ' The rate drops from 4 to 3 at this year and stays at 3 down through the next ten
            ' years.
            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2017,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2016,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2015,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2014,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2013,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2012,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2011,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2010,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2009,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2008,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2007,3,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            ' The three oldest years carry rate 2.
            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2006,2,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2005,2,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)

            QueryString = "insert into form10e_education(fyear,edurate,regime) values (2004,2,'');"
            dbcls.InsertUpdateQueryTDS(QueryString, Global_FYear)
            Return True


        Catch ex As Exception
            ' Only exceptions raised outside statement execution reach this point, and the last
            ' query text built is logged with them.
            CreateLog("QueryString = " & QueryString, "DBTransaction", "InsertInto_form10e_education")
            MessageBox.Show("Some error occurred in InsertInto_form10e_education, Error : " & ex.Message.ToString, "Web-e-TDS")
        End Try
    End Function

End Class
