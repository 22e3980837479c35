''' <summary>
''' Stores and loads Form 15G declarations for the current company, financial year and quarter, and
''' prepares the database that holds the Form15G and Form15H tables. Callers queue records with
''' AddData into Data15G; SaveGridData then deletes the stored rows for that year, quarter and
''' company and inserts the queued ones on one connection, while GetGridData and GetDistinctData
''' read them back. Each database method builds its own DBHelper from Global_DBType, where 0 takes
''' the Access file path and any other value the server path. Reads and writes rely on the tables
''' and later columns that CheckDatabase adds when a probe query returns no table.
''' </summary>
Public Class BLL15G

    ''' <summary>
    ''' Records queued by AddData; SaveGridData writes every one in list order, and nothing here
    ''' clears the list, so saving twice on one instance writes the same rows again after the second
    ''' delete.
    ''' </summary>
    Dim Data15G As List(Of Setdata15G)

    Public Sub New()
        ' Created empty so AddData and SaveGridData never meet a null list; with no queued records
        ' SaveGridData only deletes.
        Data15G = New List(Of Setdata15G)
    End Sub

    ''' <summary>
    ''' Deletes the current company's rows for the year and quarter and inserts nothing. Data15G is
    ''' left unchanged. The function returns True only when the delete ran.
    ''' </summary>
    Public Function SaveGridData_afterDeleteComplete() As Boolean

        ' Defaults to False, so the catch path returns False without setting it.
        Dim blnReturn As Boolean

        Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)

        Dim query As Object = ""

        ' Opening is outside the Try, so a failure to open is thrown to the caller instead of
        ' becoming a False result.
        objDB.OpenConnection(DBRet15GHMain)
        Try

            ' The key is year, quarter and company: Fyear and Qtr are compared as quoted text,
            ' CompanyID as a bare number.
            query = "delete from form15g where fyear='" & Global_FYear & "' and Qtr='" & Global_Quarter & "' and CompanyID =" & Global_CompID
            objDB.ExecuteNonQuery(query)

            objDB.CloseConnection(True)

            blnReturn = True

        Catch ex As Exception
            ' The exception is swallowed here with no CreateLog call, so the caller sees only
            ' False.
            objDB.CloseConnection(False)
        End Try

        Return blnReturn

    End Function

    Public Function SaveGridData() As Boolean

        Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)

        Dim query As Object = ""
        Dim blnReturn As Boolean = False

        ' As in the delete-only method, a failure to open escapes to the caller rather than
        ' returning False.
        objDB.OpenConnection(DBRet15GHMain)
        Try

            ' The period's rows are removed before inserting, so a save replaces the stored set
            ' instead of appending to it.
            query = "delete from form15g where fyear='" & Global_FYear & "' and Qtr='" & Global_Quarter & "' and CompanyID =" & Global_CompID
            objDB.ExecuteNonQuery(query)

            For Each D15G As Setdata15G In Data15G
                ' Pumping window messages between rows keeps the form responsive on long lists,
                ' but it also lets other UI handlers run while this connection is open.
                Application.DoEvents()
                ' From financial year 2026 the row uses the shorter layout with DOB, PleaseSpecify
                ' and PostOffice; a year such as 2025 takes the Else branch and the full numbered
                ' layout.
                If Global_FYear >= 2026 Then
                    ' Text fields go through SqlText inside single quotes, while State_12, the
                    ' amounts, DateofDeclar_24 and DOB are appended unquoted, matching the double
                    ' columns created in CheckDatabase; year, quarter and company come from
                    ' globals, not from the record.
                    query = "Insert into form15g (UidNo_1,NameofAs_2,PanofAs_3,Flatdoorblock_7,RdStLane_8,Area_Locality_10,TownCity_11,State_12,PIN_13,Email_14" & _
                   ",TelephoneNo_16 ,EstimatedIncome_20,EstimatedTotIncome_21,AggregateAmt_23,DateofDeclar_24,Fyear,Qtr,CompanyID," & _
                   "AadhaarId,Country,DOB,PleaseSpecify,PostOffice) values ('" & _
                   SqlText(D15G.UidNo_1) & "', '" & SqlText(D15G.NameofAs_2) & "', '" & SqlText(D15G.PanofAs_3) & "','" & _
                   SqlText(D15G.Flatdoorblock_7) & "','" & SqlText(D15G.RdStLane_8) & "','" & SqlText(D15G.Area_Locality_10) & "','" & SqlText(D15G.TownCity_11) & "'," & _
                   D15G.State_12 & ",'" & SqlText(D15G.PIN_13) & "' ,'" & SqlText(D15G.Email_14) & "','" & _
                   SqlText(D15G.TelephoneNo_16) & "', " & _
                    D15G.EstimatedIncome_20 & ", " & _
                   D15G.EstimatedTotIncome_21 & "," & D15G.AggregateAmt_23 & "," & D15G.DateofDeclar_24 & ",'" & Global_FYear & "','" & Global_Quarter & "'," & Global_CompID & ",'" & SqlText(D15G.AadhaarId) & "','" & SqlText(D15G.Country) & "' ," & _
                   D15G.DOB & ",'" & SqlText(D15G.PleaseSpecify) & "','" & SqlText(D15G.PostOffice) & "')"

                Else

                    ' The older layout also fills the columns CheckDatabase adds later (AadhaarId,
                    ' Status, Substatus, PreviousYear, Country, NatureofIncome); the record's
                    ' Status value goes to the added Status column rather than Status_4.
                    query = "Insert into form15g (UidNo_1,NameofAs_2,PanofAs_3,Status,Resstatus_5,PrevYr_6,Flatdoorblock_7,RdStLane_8," & _
                   "Nameofpremises_9,Area_Locality_10,TownCity_11,State_12,PIN_13,Email_14,StdCode_15,TelephoneNo_16,MobileNo_17," & _
                   "WhAssessedToTax_18,YearAssessed_19,EstimatedIncome_20,EstimatedTotIncome_21,TotalNoofForm_22,AggregateAmt_23," & _
                   "DateofDeclar_24,AmountofincPaid_25,DateofPaid_26,IdAccNo_27,Section_28,AmtofIncome_29,Fyear,Qtr,CompanyID," & _
                   "AadhaarId,Substatus,PreviousYear,Country,NatureofIncome" & _
                   ") values ('" & _
                   SqlText(D15G.UidNo_1) & "', '" & SqlText(D15G.NameofAs_2) & "', '" & SqlText(D15G.PanofAs_3) & "', '" & SqlText(D15G.Status) & "', '" & _
                   SqlText(D15G.Resstatus_5) & "','" & SqlText(D15G.PrevYr_6) & "','" & SqlText(D15G.Flatdoorblock_7) & "','" & SqlText(D15G.RdStLane_8) & "','" & _
                   SqlText(D15G.Nameofpremises_9) & "','" & SqlText(D15G.Area_Locality_10) & "','" & SqlText(D15G.TownCity_11) & "'," & _
                   D15G.State_12 & ",'" & SqlText(D15G.PIN_13) & "' ,'" & SqlText(D15G.Email_14) & "' ,'" & SqlText(D15G.StdCode_15) & "' ,'" & SqlText(D15G.TelephoneNo_16) & "','" & _
                   SqlText(D15G.MobileNo_17) & "', '" & SqlText(D15G.WhAssessedToTax_18) & "', '" & SqlText(D15G.YearAssessed_19) & "', " & _
                   D15G.EstimatedIncome_20 & ", " & _
                   D15G.EstimatedTotIncome_21 & "," & D15G.TotalNoofForm_22 & "," & D15G.AggregateAmt_23 & "," & _
                   D15G.DateofDeclar_24 & "," & D15G.AmountofincPaid_25 & "," & D15G.DateofPaid_26 & ",'" & SqlText(D15G.IdAccNo_27) & "', '" & SqlText(D15G.Section_28) & "'," & D15G.AmtofIncome_29 & ",'" & Global_FYear & "','" & Global_Quarter & "'," & Global_CompID & ",'" & SqlText(D15G.AadhaarId) & "','" & SqlText(D15G.Substatus) & "','" & SqlText(D15G.PreviousYear) & "','" & SqlText(D15G.Country) & "','" & SqlText(D15G.NatureofIncome) & "')"

                End If

                Application.DoEvents()

                ' Each record is its own statement on the one open connection; an exception from
                ' any row jumps to the catch, which closes with False and returns False.
                objDB.ExecuteNonQuery(query)

                Application.DoEvents()
            Next

            objDB.CloseConnection(True)

            blnReturn = True

        Catch ex As Exception
            objDB.CloseConnection(False)
            blnReturn = False
        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Runs any statement against the named database and reports success. CheckDatabase sends all
    ''' its DDL through here and ignores the result, so a failing statement, such as adding a column
    ''' that already exists, is logged and skipped instead of stopping the schema check.
    ''' </summary>
    Public Function SaveData(ByVal strQuery As String, ByVal DBName As String) As Boolean

        Dim retval As Boolean = False

        Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)
        ' Opening sits outside the Try, so an open failure is thrown to the caller, not logged
        ' here.
        objDB.OpenConnection(DBName)

        Try

            objDB.ExecuteNonQuery(strQuery)


            objDB.CloseConnection(True)

            retval = True
        Catch ex As Exception

            objDB.CloseConnection(False)
            retval = False
            CreateLog(ex, "Class_BLL", "SaveData")

        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Appends without checks, so duplicates are saved twice; a Nothing entry makes SaveGridData
    ''' throw on its first field read inside its Try and return False.
    ''' </summary>
    Public Sub AddData(ByVal objData As Setdata15G)

        Data15G.Add(objData)

    End Sub

    ''' <summary>
    ''' Prepares a value for a single-quoted SQL literal. Convert.ToString turns Nothing into an
    ''' empty string; backslashes are doubled only when Global_DBType is not 0, then each single
    ''' quote is doubled. Example: O'Brien\x becomes O''Brien\\x on the server path and O''Brien\x
    ''' on the Access path.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String

        Dim text As String = Convert.ToString(value)
        If Global_DBType <> 0 Then
            text = text.Replace("\", "\\")
        End If
        Return text.Replace("'", "''")

    End Function

    ''' <summary>
    ''' Quarter comes from the argument while year and company come from globals. The column list
    ''' follows the same 2026 split as SaveGridData, and ordering by the auto-increment SrNo returns
    ''' rows in insert order; only the 2026 branch returns SrNo itself.
    ''' </summary>
    Public Function GetGridData(ByVal Quarter As String) As DataSet

        Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)

        ' There is no Try here, so a failed open or query is thrown straight to the caller.
        objDB.OpenConnection(DBRet15GHMain)

        Dim strQuery As String = ""

        If Global_FYear >= 2026 Then
            strQuery = "Select SrNo, UidNo_1, NameofAs_2, PanofAs_3, Flatdoorblock_7, RdStLane_8, Area_Locality_10, TownCity_11, State_12, PIN_13, Email_14" & _
                    ", TelephoneNo_16, EstimatedIncome_20, EstimatedTotIncome_21, AggregateAmt_23, DateofDeclar_24, Fyear, Qtr, CompanyId, AadhaarId, Country, DOB, PleaseSpecify,PostOffice " & _
                    " from Form15G where Qtr='" & SqlText(Quarter) & "' and Fyear='" & Global_FYear & "' and CompanyID=" & Global_CompID & " order by Srno"

        Else
            strQuery = "Select UidNo_1,NameofAs_2,PanofAs_3,Status_4,Resstatus_5,PrevYr_6,Flatdoorblock_7,RdStLane_8" & _
                    ",Nameofpremises_9,Area_Locality_10,TownCity_11,State_12,PIN_13,Email_14,StdCode_15,TelephoneNo_16,MobileNo_17" & _
                    ",WhAssessedToTax_18,YearAssessed_19,EstimatedIncome_20,EstimatedTotIncome_21,TotalNoofForm_22" & _
                    ",AggregateAmt_23,DateofDeclar_24,AmountofincPaid_25,DateofPaid_26,IdAccNo_27,Section_28,AmtofIncome_29,Fyear,AadhaarId,Status,Substatus,PreviousYear,Country,NatureofIncome " & _
                    " from Form15G where Qtr='" & SqlText(Quarter) & "' and Fyear='" & Global_FYear & "' and CompanyID=" & Global_CompID & " order by Srno"
        End If

        Dim objDS As DataSet = objDB.GetDataSet(strQuery)

        objDB.CloseConnection(True)

        Return objDS

    End Function

    ''' <summary>
    ''' Collapses rows that are identical across the listed columns up to DateofPaid_26, whatever
    ''' the year, ordered by UidNo_1; two rows that differ only in columns outside this list come
    ''' back as one.
    ''' </summary>
    Public Function GetDistinctData(ByVal Quarter As String) As DataSet

        Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)

        objDB.OpenConnection(DBRet15GHMain)
        Dim strQuery As Object

        strQuery = "Select distinct UidNo_1,NameofAs_2,PanofAs_3,Status_4,Resstatus_5,PrevYr_6,Flatdoorblock_7,RdStLane_8" & _
        ",Nameofpremises_9,Area_Locality_10,TownCity_11,State_12,PIN_13,Email_14,StdCode_15,TelephoneNo_16,MobileNo_17" & _
        ",WhAssessedToTax_18,YearAssessed_19,EstimatedIncome_20,EstimatedTotIncome_21,TotalNoofForm_22" & _
        ",AggregateAmt_23,DateofDeclar_24,AmountofincPaid_25,DateofPaid_26" & _
        " from Form15G where Qtr='" & SqlText(Quarter) & "' and Fyear='" & Global_FYear & "' and CompanyID=" & Global_CompID & " order by UidNo_1"

        ' The query text is held in an Object, so this passes it to GetDataSet through late
        ' binding.
        Dim objDS As DataSet = objDB.GetDataSet(strQuery)

        objDB.CloseConnection(True)


        Return objDS

    End Function

    ''' <summary>
    ''' Builds the schema by probing: each select whose DataSet has no tables is treated as a
    ''' missing table or column set and triggers the matching CREATE or ALTER through SaveData.
    ''' </summary>
    Public Sub CheckDatabase()

        Try
            Dim Query As String = String.Empty

' Control returns here after the database is created, so the table and column checks run in the
' same call.
redo:
            If CheckIfDBRet15GHMainExist() = True Then

                ' Starts as MyISAM; on the server path FindMYSQLEngine runs next, and whatever
                ' value the flag then holds picks the ENGINE clause in both CREATE TABLE
                ' statements.
                Glb_IsMyISAM = True

                If Global_DBType <> 0 Then
                    FindMYSQLEngine()
                End If


                Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)
                ' Probe for Form15G; only a result with no tables leads to creation, an empty
                ' table is left alone.
                Query = "Select CompanyId from Form15G"
                Dim dsH_Complete As New DataSet

                objDB.OpenConnection(DBRet15GHMain)
                dsH_Complete = objDB.GetDataSet(Query)
                objDB.CloseConnection(True)

                If dsH_Complete.Tables.Count < 1 Then

                    If Global_DBType = 0 Then
                        ' The Access form uses AUTOINCREMENT with no key or engine clause; the
                        ' server form makes SrNo a bigint primary key and adds ENGINE.
                        Query = "Create table Form15G ( SrNo AUTOINCREMENT, UidNo_1 VARCHAR(30),NameofAs_2 VARCHAR(75),PanofAs_3 VARCHAR(10),Status_4 double,Resstatus_5 VARCHAR(50),PrevYr_6 VARCHAR(50),Flatdoorblock_7 VARCHAR(50),RdStLane_8 VARCHAR(50),Nameofpremises_9 VARCHAR(50),Area_Locality_10 VARCHAR(50),TownCity_11 VARCHAR(50),State_12 double,PIN_13 VARCHAR(6),Email_14 VARCHAR(50),StdCode_15 VARCHAR(6),TelephoneNo_16 VARCHAR(10),MobileNo_17 VARCHAR(15),WhAssessedToTax_18 VARCHAR(50),YearAssessed_19 VARCHAR(20),EstimatedIncome_20 double,EstimatedTotIncome_21 double	,TotalNoofForm_22 double,AggregateAmt_23 double,DateofDeclar_24 double,AmountofincPaid_25 double,DateofPaid_26 double,IdAccNo_27 VARCHAR(50),Section_28 VARCHAR(50),AmtofIncome_29 double,Fyear VARCHAR(6),Qtr VARCHAR(2),CompanyId double,IsVerify double,Flag1 VARCHAR(75),Flag2 VARCHAR(75),Flag3 double,Flag4 double ) "
                    Else
                        Query = "Create table Form15G ( SrNo bigint(20) primary key not null AUTO_INCREMENT ," & _
                            "UidNo_1 VARCHAR(30),NameofAs_2 VARCHAR(75),PanofAs_3 VARCHAR(10),Status_4 double,Resstatus_5 VARCHAR(50),PrevYr_6 VARCHAR(50),Flatdoorblock_7 VARCHAR(50),RdStLane_8 VARCHAR(50),Nameofpremises_9 VARCHAR(50),Area_Locality_10 VARCHAR(50),TownCity_11 VARCHAR(50),State_12 double,PIN_13 VARCHAR(6),Email_14 VARCHAR(50),StdCode_15 VARCHAR(6),TelephoneNo_16 VARCHAR(10),MobileNo_17 VARCHAR(15),WhAssessedToTax_18 VARCHAR(50),YearAssessed_19 VARCHAR(20),EstimatedIncome_20 double,EstimatedTotIncome_21 double	,TotalNoofForm_22 double,AggregateAmt_23 double,DateofDeclar_24 double,AmountofincPaid_25 double,DateofPaid_26 double,IdAccNo_27 VARCHAR(50),Section_28 VARCHAR(50),AmtofIncome_29 double,Fyear VARCHAR(6),Qtr VARCHAR(2),CompanyId double,IsVerify double,Flag1 VARCHAR(75),Flag2 VARCHAR(75),Flag3 double,Flag4 double ) " & _
                            "ENGINE = " & IIf(Glb_IsMyISAM = True, "MyISAM", "INNODB") & " "
                    End If


                    ' Created with the base columns only; the later columns are added by the ALTER
                    ' steps further down in this same call.
                    SaveData(Query, DBRet15GHMain)
                End If

                ' Same probe-and-create step for Form15H, whose numbered columns are shifted by
                ' one against Form15G.
                Query = "Select CompanyId from Form15H"

                Dim dsL_Complete As Object = New DataSet

                objDB.OpenConnection(DBRet15GHMain)
                dsL_Complete = objDB.GetDataSet(Query)
                objDB.CloseConnection(True)

                If dsL_Complete.Tables.Count < 1 Then

                    If Global_DBType = 0 Then
                        Query = "Create table Form15H ( SrNo AUTOINCREMENT, UidNo_1 VARCHAR(30),NameofAs_2 VARCHAR(75),PanofAs_3 VARCHAR(10),DOB_4 double,PrevYr_5 VARCHAR(50),Flatdoorblock_6 VARCHAR(50),RdStLane_7 VARCHAR(50),Nameofpremises_8 VARCHAR(50),Area_Locality_9 VARCHAR(50),TownCity_10 VARCHAR(50),State_11 double,PIN_12 VARCHAR(6),Email_13 VARCHAR(50),StdCode_14 VARCHAR(6),TelephoneNo_15 VARCHAR(10),MobileNo_16 VARCHAR(15),WhAssessedToTax_17 VARCHAR(50),YearAssessed_18 VARCHAR(20),EstimatedIncome_19 double,EstimatedTotIncome_20 double	,TotalNoofForm_21 double,AggregateAmt_22 double,DateofDeclar_23 double,AmountofincPaid_24 double,DateofPaid_25 double,IdAccNo_26 VARCHAR(50),Section_27 VARCHAR(50),AmtofIncome_28 double,Fyear VARCHAR(6),Qtr VARCHAR(2),CompanyId double,IsVerify double,Flag1 VARCHAR(75),Flag2 VARCHAR(75),Flag3 double,Flag4 double ) "
                    Else
                        Query = "Create table Form15H ( SrNo bigint(20) primary key not null AUTO_INCREMENT " & _
                            ",UidNo_1 VARCHAR(30),NameofAs_2 VARCHAR(75),PanofAs_3 VARCHAR(10),DOB_4 double,PrevYr_5 VARCHAR(50),Flatdoorblock_6 VARCHAR(50),RdStLane_7 VARCHAR(50),Nameofpremises_8 VARCHAR(50),Area_Locality_9 VARCHAR(50),TownCity_10 VARCHAR(50),State_11 double,PIN_12 VARCHAR(6),Email_13 VARCHAR(50),StdCode_14 VARCHAR(6),TelephoneNo_15 VARCHAR(10),MobileNo_16 VARCHAR(15),WhAssessedToTax_17 VARCHAR(50),YearAssessed_18 VARCHAR(20),EstimatedIncome_19 double,EstimatedTotIncome_20 double	,TotalNoofForm_21 double,AggregateAmt_22 double,DateofDeclar_23 double,AmountofincPaid_24 double,DateofPaid_25 double,IdAccNo_26 VARCHAR(50),Section_27 VARCHAR(50),AmtofIncome_28 double,Fyear VARCHAR(6),Qtr VARCHAR(2),CompanyId double,IsVerify double,Flag1 VARCHAR(75),Flag2 VARCHAR(75),Flag3 double,Flag4 double ) " & _
                            " ENGINE = " & IIf(Glb_IsMyISAM = True, "MyISAM", "INNODB") & " "
                    End If


                    SaveData(Query, DBRet15GHMain)

                End If

                Query = ""
                ' Probes for the six columns added after the base layout; if the select fails, all
                ' three ALTER steps below run, each through its own SaveData, so one failing does
                ' not stop the next.
                Query = "Select AadhaarId,Status,Substatus,PreviousYear,Country,NatureofIncome from Form15G"

                Dim dsLG_Complete As New DataSet
                objDB.OpenConnection(DBRet15GHMain)
                dsLG_Complete = objDB.GetDataSet(Query)
                objDB.CloseConnection(True)

                If dsLG_Complete.Tables.Count = 0 Then

                    If Global_DBType = 0 Then
                        ' Access accepts one ADD COLUMN followed by a comma list of Text(n)
                        ' columns; the server form repeats ADD COLUMN for each VARCHAR column.
                        Query = "alter table Form15G add column AadhaarId Text(13),Status Text(50),Substatus Text(50),PreviousYear Text(20),Country Text(50),NatureofIncome Text(100)"
                    Else
                        Query = "alter table Form15G add column AadhaarId VARCHAR(13),add column Status VARCHAR(50),add column Substatus VARCHAR(50),add column PreviousYear VARCHAR(20),add column Country VARCHAR(50),add column NatureofIncome VARCHAR(100) "
                    End If

                    SaveData(Query, DBRet15GHMain)

                    If Global_DBType = 0 Then
                        ' Widens Substatus to 200 characters; Access uses ALTER COLUMN and the
                        ' server MODIFY COLUMN.
                        Query = "alter table Form15G alter column Substatus Text(200)  "
                    Else
                        Query = "alter table Form15G  MODIFY column  Substatus Text(200)  "
                    End If

                    SaveData(Query, DBRet15GHMain)

                    If Global_DBType = 0 Then
                        ' These three columns are the ones the 2026 insert in SaveGridData and the
                        ' 2026 select in GetGridData depend on.
                        Query = "ALTER TABLE Form15G ADD COLUMN DOB DOUBLE,PleaseSpecify Text(50),PostOffice Text(80)"
                    Else
                        Query = "ALTER TABLE Form15G ADD COLUMN DOB DOUBLE,ADD COLUMN PleaseSpecify VARCHAR(50),ADD COLUMN PostOffice VARCHAR(80)"
                    End If

                    SaveData(Query, DBRet15GHMain)

                End If

                ' Probe for the later columns on Form15H; a failing select sends control into the
                ' ALTER branch.
                Query = "Select AadhaarId,PreviousYear,PreviousYear,Country,NatureofIncome from Form15H"

                Dim dsLH_Complete As Object = New DataSet
                objDB.OpenConnection(DBRet15GHMain)
                dsLH_Complete = objDB.GetDataSet(Query)
                objDB.CloseConnection(True)

                If dsLH_Complete.Tables.Count < 1 Then

                    If Global_DBType = 0 Then
                        Query = "alter table Form15H add column AadhaarId Text(13),Status Text(50),Substatus Text(50),PreviousYear Text(20),Country Text(50),NatureofIncome Text(100)"
                    Else
                        Query = "alter table Form15H add column AadhaarId VARCHAR(13),add column Status VARCHAR(50),add column Substatus VARCHAR(50),add column PreviousYear VARCHAR(20),add column Country VARCHAR(50),add column NatureofIncome VARCHAR(100) "
                    End If

                    SaveData(Query, DBRet15GHMain)

                Else
                    ' When the Form15H probe succeeds, this re-issues the Form15G DOB,
                    ' PleaseSpecify and PostOffice addition; if those columns already exist,
                    ' SaveData logs the failure and returns False, and CheckDatabase carries on.
                    If Global_DBType = 0 Then
                        Query = "ALTER TABLE Form15G ADD COLUMN DOB DOUBLE,PleaseSpecify Text(50),PostOffice Text(80)"
                        SaveData(Query, DBRet15GHMain)
                    Else
                        Query = "ALTER TABLE Form15G ADD COLUMN DOB DOUBLE,ADD COLUMN PleaseSpecify VARCHAR(50),ADD COLUMN PostOffice VARCHAR(80)"
                        SaveData(Query, DBRet15GHMain)
                    End If
                End If
            Else

                If Global_DBType = 0 Then

                    ' On the Access path the existence check has already found no
                    ' TDSRet15GHMain.mdb, so TDSMain.mdb is copied into its place.
                    If IO.File.Exists(Application.StartupPath & "\TDSRet15GHMain.mdb") = False Then
                        IO.File.Copy(Application.StartupPath & "\TDSMain.mdb", Application.StartupPath & "\TDSRet15GHMain.mdb")
                    End If


                    ' Every table listed for the copied file is then dropped, reading the name
                    ' from the third column of each row that GetTablesName returns.
                    Dim TDSTables As DataSet = GetTablesName(DBRet15GHMain)

                    For Each Tblrow As DataRow In TDSTables.Tables(0).Rows

                        Query = "drop table " & Tblrow.Item(2).ToString

                        SaveData(Query, DBRet15GHMain)

                    Next

                    ' On the second pass the file exists, so Form15G and Form15H are created fresh
                    ' in the emptied copy.
                    GoTo redo

                Else

                    ' The server database is created through the DBMain connection, since
                    ' DBRet15GHMain cannot be opened yet.
                    Query = "Create Database  " & DBRet15GHMain
                    SaveData(Query, DBMain)

                    ' Loops back so the new server database is checked and filled with tables in
                    ' the same call.
                    GoTo redo

                End If

            End If

        Catch ex As Exception
            ' Any exception ends the whole check and is only logged, so later tables or columns
            ' may be left uncreated until the next call.
            CreateLog(ex, "Class_BLL", "CheckDatabase")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the largest value of ColumnName by sorting descending and taking one row (TOP 1 for
    ''' Access, LIMIT 1 for the server). An empty table leaves 0; the first cell is converted
    ''' through its string form, so a non-numeric or DBNull value throws, is logged, and 0 is
    ''' returned. Table and column names are inserted unescaped.
    ''' </summary>
    Public Function getMadID(ByVal tblName As String, ByVal ColumnName As String, ByVal DBName As String) As Double

        Dim maxID As Double = 0

        Try

            Dim str As String = String.Empty

            Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)

            If Global_DBType = 0 Then

                str = "select top 1 " + ColumnName & " from " + tblName & " order by " + ColumnName & " DESC"

            Else

                str = "select " + ColumnName & " from " + tblName & " order by " + ColumnName & "  DESC limit 1"

            End If

            objDB.OpenConnection(DBName)
            Dim objDS As DataSet = objDB.GetDataSet(str)
            objDB.CloseConnection(True)

            If objDS.Tables(0).Rows.Count > 0 Then
                maxID = objDS.Tables(0).Rows(0).Item(0).ToString
            End If

        Catch ex As Exception
            CreateLog(ex, "Class_BLL", "getMaxID")
        End Try

        Return maxID

    End Function

    ''' <summary>
    ''' Returns whatever GetDBTables produces for the named database; CheckDatabase reads the table
    ''' name from the third column of its first table.
    ''' </summary>
    Public Function GetTablesName(ByVal DBName As String) As DataSet

        Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)
        objDB.OpenConnection(DBName)

        Dim objDS As DataSet = objDB.GetDBTables

        objDB.CloseConnection(True)

        Return objDS

    End Function

    ''' <summary>
    ''' Existence means the file TDSMain.mdb is next to the executable on the Access path, or that a
    ''' connection to DBMain opens on the server path.
    ''' </summary>
    Private Function CheckIfDBMainExist() As Boolean

        Dim blnExist As Boolean = False

        If Global_Variable.Global_DBType = 0 Then

            If IO.File.Exists(Application.StartupPath & "\TDSMain.mdb") = True Then
                blnExist = True
            End If

        Else

            Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)

            Try
                objDB.OpenConnection(DBMain)
                ' Set before closing, so a failure while closing still lands in the catch and
                ' returns False.
                blnExist = True
                objDB.CloseConnection(True)
            Catch ex As Exception
                CreateLog(ex, "Class_BLL", "CheckIfDBMainExist")
                blnExist = False
            End Try

        End If

        Return blnExist

    End Function

    ''' <summary>
    ''' Same test for the 15G/15H database; the Access path checks the fixed file name
    ''' TDSRet15GHMain.mdb, while the server path opens DBRet15GHMain.
    ''' </summary>
    Private Function CheckIfDBRet15GHMainExist() As Boolean

        Dim blnExist As Boolean = False

        If Global_Variable.Global_DBType = 0 Then

            If IO.File.Exists(Application.StartupPath & "\TDSRet15GHMain.mdb") = True Then
                blnExist = True
            End If

        Else

            Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)

            Try
                objDB.OpenConnection(DBRet15GHMain)
                blnExist = True
                objDB.CloseConnection(True)
            Catch ex As Exception
                CreateLog(ex, "Class_BLL", "CheckIfDBRet15GHMainExist")
                blnExist = False
            End Try

        End If

        Return blnExist

    End Function

    ''' <summary>
    ''' Reads the whole worksheet named sheet1 through the [sheet1$] table syntax and removes the
    ''' first returned row before handing back the DataSet.
    ''' </summary>
    Public Function GetExcelDatainDS(ByVal excelpath As String) As DataSet

        Dim objDB As New DBHelper(Global_Variable.Global_DBType, Global_CompID)
        Dim strQuery As Object
        objDB.OpenExcelConn(excelpath)
        strQuery = "Select * from [sheet1$]"
        Dim objDS As DataSet = objDB.GetDataFromExcel(strQuery)
        ' Assumes at least one row came back; with an empty sheet RemoveAt(0) throws to the
        ' caller.
        objDS.Tables(0).Rows.RemoveAt(0)
        Return objDS

    End Function

End Class
