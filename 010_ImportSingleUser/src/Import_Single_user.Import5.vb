' Copies company data from per-year single-user Access databases into per-company MySQL databases.
' After checking that at least one company and one year are ticked, it resolves the install folder
' and opens TDSMain.mdb. For each ticked year it loads the multi-user company master, then visits
' each ticked company whose year folder and Comp database exist. A company with no master match by
' display name, year and TAN goes through CreateNewcompany; a matched one reuses its ID and gets a
' TDSComp database built when that schema has no tables. Each Access table is then written with
' generated INSERT statements, or bulk-loaded from a CSV file when large, while three progress
' bars and labels track year, company and table.
Imports System.IO
Imports MySql.Data.MySqlClient

Partial Public Class Import_Single_user
    Inherits Form

    ''' <summary>
    ''' Reports its outcome only through message boxes, the error log file and CreateLog; any
    ''' exception escaping the loops is caught at the end, logged with the last company and table
    ''' names, and shown to the user.
    ''' </summary>
    Private Function ImportFromSingleuser5()
        Dim dtConCompany As DataTable
        Dim strQuery As String = ""
        Dim DS_multiuser As DataSet
        Dim DR_CompanyData As DataRow()
        ' Set once any ticked company finds its year folder; if it is still False after every
        ' year, the folder-missing message replaces the success message.
        Dim companyFind As Boolean = False
        ' Declared outside the Try, along with intTable, so the final Catch can name the last
        ' table reached and how many companies entered the new-company path.
        Dim strTable As String = ""
        Dim intTable As Integer = 0
        Try

            ' Only whether any company is ticked matters, so the scan stops at the first checked
            ' item.
            Dim isCompanySelect As Boolean = False
            If ltv_Company.Items.Count > 0 Then
                For i = 0 To ltv_Company.Items.Count - 1
                    If ltv_Company.Items(i).Checked = True Then
                        isCompanySelect = True
                        Exit For
                    End If
                Next
            End If

            Dim isYearen As Boolean = False
            If lvwBackupyear.Items.Count > 0 Then
                For i = 0 To lvwBackupyear.Items.Count - 1
                    If lvwBackupyear.Items(i).Checked = True Then
                        isYearen = True
                        Exit For
                    End If
                Next
            End If
            ' The company check runs before the year check, so the user sees one missing choice at
            ' a time.
            If Not isCompanySelect Then
                MsgBox("Please Select Company")
                Exit Function
            ElseIf Not isYearen Then
                MsgBox("Select Financial year")
                Exit Function
            End If

            ' A non-blank Glb_TDSPath is reduced to its folder with GetDirectoryName; a blank one
            ' falls back to the program's startup folder. All later paths are built on this
            ' folder.
            If Not Glb_TDSPath.Trim() = "" Then
                Glb_TDSPath = Path.GetDirectoryName(Glb_TDSPath)
            Else
                Glb_TDSPath = Application.StartupPath
            End If
            ' A missing executable only raises a warning; the import still continues.
            If System.IO.File.Exists(Glb_TDSPath + "\Web-e-TDS.exe") = False Then
                MsgBox("Web-e-TDS path does not Exists")
            End If
            FindMySQLEngine()

            ' TDSMain.mdb is required. Without it the Else branch at the end shows a message and
            ' leaves.
            If System.IO.File.Exists(Glb_TDSPath & "\" & "TDSMain.mdb") Then
                ' Everything below runs only when Connect returns True. A False result ends the
                ' method with no message.
                If Connect(Glb_TDSPath & "\" & "TDSMain.mdb") = True Then

                    Dim DS_Company As New DataSet
                    Dim ds_Slave As New DataSet
                    Dim cnt_comp As Integer = 0

                    DS_multiuser = New DataSet

                    DS_Slave = New DataSet
                    Dim GetTime As DataSet = New DataSet
                    ' This starting value is replaced for each ticked year from that year's list
                    ' text before it is used.
                    Dim CurrentYear As Integer = 2025 - 5
                    If CurrentYear < 2020 Then
                        CurrentYear = 2020
                    End If
                    Dim YearDt As DataTable
                    Dim yr As Integer
                    YearDt = pvt_conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object(3) {})
                    Dim TmpCSVCreatequery As String = ""
                    Dim stredata As String = ""
                    Dim StrInsert As String = ""
                    Dim strJoinColumn As String = ""
                    PBYear.Visible = True
                    PBYear.Enabled = True

                    PBCompany.Visible = False
                    PBTable.Visible = False
                    lblCompany.Visible = False
                    Lbltable.Visible = False
                    lbl_Table.Visible = True
                    PBYear.Minimum = 0
                    ' The year bar counts ticked years against a fixed maximum of 6, rising by one
                    ' per ticked year.
                    PBYear.Maximum = 6
                    PBYear.Value = 0
                    If ltv_Company.Items.Count > 0 Then
                        PBCompany.Visible = True
                        PBCompany.Enabled = True
                        PBCompany.Minimum = 0
                        ' The company bar's range is the number of listed companies, not the
                        ' number ticked. It only advances on the new-company path.
                        PBCompany.Maximum = ltv_Company.Items.Count
                        ' yr is the index into the year list. Unticked years are passed over
                        ' without touching any bar.
                        For yr = 0 To lvwBackupyear.Items.Count - 1
                            If lvwBackupyear.Items(yr).Checked = True Then
                                PBYear.Value += 1

                                ' The company bar restarts for every ticked year.
                                PBCompany.Value = 0
                                Dim FromYear As String = CStr(yr) & "-" & CStr(yr + 1)
                                Dim stryear As String = lvwBackupyear.Items(yr).Text
                                FromYear = lvwBackupyear.Items(yr).Text
                                ' The first four characters of the year text are read as the year
                                ' number used in queries and in the exact-year match. Val yields 0
                                ' when they are not digits.
                                CurrentYear = Val(Microsoft.VisualBasic.Left(stryear, 4))

                                If CurrentYear = 2024 Then
                                    lbl_Table.Text = ""
                                End If
                                ' Reloaded per year. It holds non-deleted companies for this year
                                ' and later, ordered by ID and year; the lookup further down
                                ' narrows it to this exact year.
                                DS_multiuser = GetDataset_Multiuser("Select  * From mstCompany where FinancialYear >= " & CurrentYear & " and IsCompDel = 0 order by ID,FinancialYear", "mstCompany", "TDSMain")
                                lbl_Table.Text = ""
                                lbl_Table.Visible = True
                                lbl_Table.Enabled = True
                                lbl_Table.Text = "Financial year : " & FromYear
                                ' DoEvents lets the labels and bars repaint during the
                                ' long-running loop.
                                Application.DoEvents()
                                For i = 0 To ltv_Company.Items.Count - 1
                                    If ltv_Company.Items(i).Checked = True Then

                                    Else
                                        Continue For
                                    End If
                                    ' The year folder does not depend on the company, yet it is
                                    ' checked per company. A missing folder skips the company, and
                                    ' companyFind records that at least one folder existed.
                                    If Directory.Exists(Glb_TDSPath & "\" & FromYear) Then
                                        companyFind = True
                                    Else
                                        Continue For
                                    End If
                                    Dim AL_SingleData As New ArrayList
                                    ' Sub-items 1 to 4 of the list row feed the shared cid, cname,
                                    ' Tanno and Panno fields used by the lookups and helper calls
                                    ' below.
                                    cid = ltv_Company.Items(i).SubItems(1).Text
                                    cname = ltv_Company.Items(i).SubItems(2).Text
                                    Tanno = ltv_Company.Items(i).SubItems(3).Text
                                    Panno = ltv_Company.Items(i).SubItems(4).Text
                                    ' Rows of the single-user company master with this ID. Both
                                    ' paths read OrgCode from its first row to open the company's
                                    ' Access file.
                                    DR_CompanyData = DS_Singleuser.Tables(0).Select("ID = " & cid)
                                    ' The file name uses the numeric value of the ID, so an ID
                                    ' shown as "007" looks for Comp7.mdb. Companies without a file
                                    ' for this year are skipped silently.
                                    If Not System.IO.File.Exists(Glb_TDSPath & "\" & FromYear & "\Comp" & Val(cid).ToString & ".mdb") Then
                                        Continue For
                                    End If
                                    lblCompany.Text = ""
                                    lblCompany.Visible = True
                                    lblCompany.Text = "Company Name - " & cname

                                    strCompname = cname

                                    PBCompany.Visible = True
                                    PBCompany.Enabled = True
                                    ' Stops the company loop once the company bar has reached its
                                    ' maximum, so the increment further down cannot push Value
                                    ' past Maximum.
                                    If PBCompany.Value + 1 > ltv_Company.Items.Count Then
                                        Exit For
                                    End If

                                    ' Finds an existing multi-user company by trimmed display
                                    ' name, exact financial year and TAN. Single quotes are
                                    ' doubled for DataTable.Select syntax, so a name like A'B
                                    ' Traders is matched as 'A''B Traders'.
                                    Dim DR_Mst() As DataRow = DS_multiuser.Tables(0).Select("DisplayName ='" & Replace(strCompname.Trim(), "'", "''") & "' and FinancialYear = " & CurrentYear & " and TANNo ='" & Tanno.Trim() & "'")
                                    ' No match leads to the new-company path. A match leads to the
                                    ' Else branch, which reuses the matched master ID.
                                    If DR_Mst.Length = 0 Then

                                        ' Only when IsMasterRecordAvailable agrees for this year
                                        ' is a company created and filled; otherwise the company
                                        ' is skipped.
                                        If IsMasterRecordAvailable(DR_CompanyData, FromYear) Then

                                            ' Writes below go to NewDataBaseComp, which this
                                            ' branch does not set itself. Its value comes from
                                            ' shared state after this call.
                                            CreateNewcompany(CurrentYear, DR_CompanyData)
                                            ' The company's Access file is opened by OrgCode,
                                            ' while the existence check above used the list ID.
                                            ' The table reads below go through this connection.
                                            issuceed = ConnectTDScomp(Glb_TDSPath & "\" & FromYear & "\" & "Comp" & Val(DR_CompanyData(0)("OrgCode")) & ".mdb")
                                            ' Relative path kept for the log entry written when a
                                            ' CSV export fails.
                                            Glb_SingleUserTdscom = FromYear & "\" & "Comp" & Val(DR_CompanyData(0)("OrgCode")) & ".mdb"
                                            ' The restriction array keeps only entries of type
                                            ' TABLE, so views and other kinds are not listed.
                                            ' Named system tables are also excluded by the name
                                            ' list below.
                                            dtConCompany = pvt_connComp.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                                            PBTable.Visible = True
                                            PBTable.Enabled = True
                                            PBTable.Minimum = 0
                                            PBTable.Value = 0
                                            ' Counts companies entering the new-company path. The
                                            ' value appears in the final error log.
                                            intTable = intTable + 1

                                            PBTable.Maximum = dtConCompany.Rows.Count
                                            PBCompany.Value = PBCompany.Value + 1

                                            ' Each Access table of the company is copied in schema
                                            ' order. The table bar advances once per table,
                                            ' including tables that are skipped.
                                            For Each row As DataRow In dtConCompany.Rows
                                                PBTable.Value = PBTable.Value + 1

                                                ' The whole table is read into memory. Its row count
                                                ' decides between the INSERT route and the CSV
                                                ' route.
                                                DS_Slave = GetDataset_Singleuser("Select  * From " & row("TABLE_NAME"), row("TABLE_NAME"))

                                                ' Empty tables produce no statement at all.
                                                If DS_Slave.Tables.Count > 0 AndAlso DS_Slave.Tables(0).Rows.Count > 0 Then

                                                    ' Twelve table names are excluded, compared after
                                                    ' trimming and lower-casing. These are never copied.
                                                    If row("TABLE_NAME").ToString().trim().ToLower() <> "statecode".ToLower() And row("TABLE_NAME").ToString().trim().ToLower() <> "individual1".ToLower() And row("TABLE_NAME").ToString().trim().ToLower() <> "individual2".ToLower() And row("TABLE_NAME").ToString().trim().ToLower() <> "Report26Deductee".ToLower() And row("TABLE_NAME").ToString().trim().ToLower() <> "Report26Challan".ToLower() And row("TABLE_NAME").ToString.trim.ToLower <> "Report24Salary".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "Report24Perq".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "MSysAccessObjects".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "form10e_annexurei".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "form10e_education".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "form10e_incometax".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "form10e_surcharge".ToLower Then
                                                        Lbltable.Visible = True
                                                        Lbltable.Text = "Table Name - " & row("TABLE_NAME").trim
                                                        Application.DoEvents()
                                                        ' Kept for the row-level and final error logs.
                                                        strTable = row("TABLE_NAME")
                                                        strQuery = ""
                                                        strJoinColumn = ""
                                                        ' sectiondetail rows are copied only when PartyId is
                                                        ' a number above zero. All kept rows are combined
                                                        ' into one multi-row INSERT.
                                                        If row("TABLE_NAME").ToString().trim().ToLower() = "sectiondetail".ToLower() Then

                                                            ' For single user data.
                                                            Dim Z As Integer = DS_Slave.Tables(0).Rows.Count

                                                            For Each DR_Single As DataRow In DS_Slave.Tables(0).Rows
                                                                StrInsert = ""
                                                                strQuery = ""
                                                                ' The header is rebuilt per row, but the column list
                                                                ' is the same for every row. So the header left by
                                                                ' any qualifying row serves for the combined
                                                                ' statement.
                                                                StrInsert = "Insert into " & row("TABLE_NAME") & "("
                                                                If Val(NullCheckString(DR_Single("PartyId"))) > 0 Then
                                                                    strJoinColumn = ""
                                                                    For c As Integer = 0 To DS_Slave.Tables(0).Columns.Count - 1
                                                                        ' A source column named DEC is written to a target
                                                                        ' column Decc. DEC is a reserved word in MySQL.
                                                                        If DS_Slave.Tables(0).Columns(c).ColumnName.Trim().ToUpper = "DEC" Then
                                                                            strJoinColumn = strJoinColumn & "Decc" & ","
                                                                        Else
                                                                            strJoinColumn = strJoinColumn & DS_Slave.Tables(0).Columns(c).ColumnName & ","
                                                                        End If
                                                                        ' stredata wraps each value on both sides. What it
                                                                        ' contains is chosen by getDSColumnType from the
                                                                        ' column's .NET type.
                                                                        stredata = getDSColumnType(DS_Slave.Tables(0).Columns(c).DataType)

                                                                        ' A value that NullCheckString returns as a single
                                                                        ' space counts as empty. An empty date becomes the
                                                                        ' literal 0, and any other empty value takes
                                                                        ' getDSDataType's placeholder for its type.
                                                                        If NullCheckString(DR_Single(c)) = " " And DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "datetime" Then

                                                                            strQuery = strQuery & " 0, "

                                                                        ElseIf NullCheckString(DR_Single(c)) = " " Then
                                                                            strQuery = strQuery & stredata & getDSDataType(DS_Slave.Tables(0).Columns(c).DataType) & stredata & " , "
                                                                        ElseIf DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "datetime" Then
                                                                            ' Dates are not wrapped in stredata here;
                                                                            ' StrDateFormtQuery supplies the whole literal.
                                                                            strQuery = strQuery & StrDateFormtQuery(NullCheckString(DR_Single(c))) & " , "
                                                                        Else
                                                                            ' MySqlHelper.EscapeString escapes quotes and
                                                                            ' backslashes so the text stays inside its
                                                                            ' delimiters.
                                                                            strQuery = strQuery & stredata & MySqlHelper.EscapeString(NullCheckString(DR_Single(c))) & stredata & " , "
                                                                        End If

                                                                    Next
                                                                    If strJoinColumn.Length > 0 Then
                                                                        ' Drops the trailing comma and closes the list, so
                                                                        ' "ID,Decc," becomes "ID,Decc)Values".
                                                                        strJoinColumn = Microsoft.VisualBasic.Left(strJoinColumn, Len(strJoinColumn) - 1) & ")Values"
                                                                        ' Each value ends with " , ". For "'1' , '2' , " the
                                                                        ' trimmed length minus one cuts off the last comma,
                                                                        ' and wrapping gives "('1' , '2' ),", ready to join
                                                                        ' with the next row.
                                                                        strQuery = "(" & Microsoft.VisualBasic.Left(strQuery, Len(strQuery.Trim) - 1) & "),"

                                                                    End If
                                                                    ' Row tuples accumulate across the whole table in
                                                                    ' this string, which is shared with the other
                                                                    ' branches.
                                                                    TmpCSVCreatequery = TmpCSVCreatequery & strQuery
                                                                End If

                                                            Next
                                                            If TmpCSVCreatequery.Length > 0 Then
                                                                ' Removes the comma after the last tuple so the
                                                                ' VALUES list is valid.
                                                                TmpCSVCreatequery = Microsoft.VisualBasic.Left(TmpCSVCreatequery, Len(TmpCSVCreatequery.Trim) - 1)
                                                            End If

                                                            StrInsert = StrInsert & strJoinColumn & TmpCSVCreatequery
                                                            ' A statement is queued only when at least one row
                                                            ' passed the PartyId test.
                                                            If TmpCSVCreatequery.Length > 0 Then AL_SingleData.Add(StrInsert)
                                                            ' Cleared here because the same variable collects
                                                            ' tuples for the next table.
                                                            TmpCSVCreatequery = ""
                                                            If AL_SingleData.Count > 0 Then
                                                                ' The list holds at most this one statement. It is
                                                                ' cleared after running so the next table starts
                                                                ' empty.
                                                                issuceed = ExecuteNonQueryTDS_MultipleNew(AL_SingleData, CurrentYear, NewDataBaseComp)
                                                                AL_SingleData.Clear()

                                                            End If

                                                        ElseIf row("TABLE_NAME").ToString().trim().ToLower() = "individual".ToLower() Then

                                                            Dim ds_single As New DataSet
                                                            Dim strIndividual As String = ""

                                                            ' Reads through the single-user connection, which is
                                                            ' the company Access file opened above.
                                                            ds_single = GetDataset_Singleuser("Select ID From individual Where chkState = True", "individual")

                                                            For Each mdr As DataRow In ds_single.Tables(0).Rows
                                                                strIndividual = strIndividual & mdr("ID") & ","
                                                            Next

                                                            If strIndividual.Length > 0 Then
                                                                ' Strips the trailing comma, so IDs 3 and 8 give
                                                                ' "3,8" for the IN list.
                                                                strIndividual = Microsoft.VisualBasic.Left(strIndividual, Len(strIndividual.Trim) - 1)
                                                            End If
                                                            If strIndividual.Length > 0 Then issuceed = ExecuteNonQuery("UPDATE individual SET chkState =-1 WHERE ID IN (" & strIndividual & ")", CurrentYear, NewDataBaseComp)

                                                        Else

                                                            ' Below 4000 rows, each row gets its own INSERT. At
                                                            ' 4000 or more, the table goes through a CSV file
                                                            ' and a bulk load.
                                                            If DS_Slave.Tables(0).Rows.Count < 4000 Then

                                                                ' Each row is built and executed on its own, so one
                                                                ' failing row does not block the others.
                                                                For Each DR_Single As DataRow In DS_Slave.Tables(0).Rows
                                                                    StrInsert = ""
                                                                    strQuery = ""
                                                                    strJoinColumn = ""
                                                                    StrInsert = "Insert into " & row("TABLE_NAME") & "("
                                                                    ' A failure while formatting a row is logged, and
                                                                    ' only that row is skipped.
                                                                    Try
                                                                        For c As Integer = 0 To DS_Slave.Tables(0).Columns.Count - 1

                                                                            If DS_Slave.Tables(0).Columns(c).ColumnName.Trim().ToUpper = "DEC" Then
                                                                                strJoinColumn = strJoinColumn & "Decc" & ","
                                                                            Else
                                                                                strJoinColumn = strJoinColumn & DS_Slave.Tables(0).Columns(c).ColumnName & ","
                                                                            End If
                                                                            stredata = getDSColumnType(DS_Slave.Tables(0).Columns(c).DataType)
                                                                            ' Dates are tested first, so an empty date always
                                                                            ' becomes 0. Here a value counts as empty when it is
                                                                            ' blank after trimming, which includes a single
                                                                            ' space.
                                                                            If DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                If NullCheckString(DR_Single(c)).Trim.ToString = "" Then

                                                                                    strQuery = strQuery & "0" & ","

                                                                                Else
                                                                                    strQuery = strQuery & StrDateFormtQuery(NullCheckString(DR_Single(c))) & " , "

                                                                                End If
                                                                            ElseIf NullCheckString(DR_Single(c)).Trim.ToString = "" Then
                                                                                strQuery = strQuery & stredata & getDSDataType(DS_Slave.Tables(0).Columns(c).DataType) & stredata & " , "
                                                                            ElseIf DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                strQuery = strQuery & StrDateFormtQuery(NullCheckString(DR_Single(c))) & " , "
                                                                            ElseIf DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "double" Then
                                                                                If NullCheckString(DR_Single(c)).Trim.ToString = "" Then
                                                                                    strQuery = strQuery & stredata & "0" & stredata & " , "
                                                                                Else
                                                                                    strQuery = strQuery & stredata & NullCheckString(DR_Single(c)) & stredata & " , "
                                                                                End If
                                                                            Else
                                                                                ' Non-date, non-double text is trimmed before
                                                                                ' escaping, unlike the sectiondetail branch.
                                                                                strQuery = strQuery & stredata & MySqlHelper.EscapeString(NullCheckString(DR_Single(c)).ToString.Trim) & stredata & " , "
                                                                            End If

                                                                        Next

                                                                    Catch ex As Exception
                                                                        ' The log names the company, table and target
                                                                        ' database. Continue For moves to the next row
                                                                        ' without running its INSERT.
                                                                        CreateLog(ex.Message, Me.Name, "ImportFromSingleuser :" & strCompname & " - " & strTable & " , TDSComp : " & NewDataBaseComp)
                                                                        Continue For
                                                                    End Try


                                                                    If strJoinColumn.Length > 0 Then
                                                                        strJoinColumn = Microsoft.VisualBasic.Left(strJoinColumn, Len(strJoinColumn) - 1) & ")Values"
                                                                        ' For a single-row statement, the trimmed "'1' , '2'
                                                                        ' ," loses its last comma and becomes "('1' , '2'
                                                                        ' )", with no trailing comma.
                                                                        strQuery = "(" & Microsoft.VisualBasic.Left(strQuery.Trim, Len(strQuery.Trim) - 1) & ")"
                                                                    End If
                                                                    ' issuceed is overwritten by every row and is not
                                                                    ' checked in this loop.
                                                                    issuceed = ExecuteNonQuery(StrInsert & strJoinColumn & strQuery, CurrentYear, NewDataBaseComp)
                                                                Next
                                                            Else

                                                                ' One fixed CSV path in the install folder serves
                                                                ' every large table. It is deleted first, so the
                                                                ' existence check after the export reflects only
                                                                ' this table.
                                                                Dim NewCSVfilepath As String = Glb_TDSPath & "\" & "TmpCSVData.csv"
                                                                If System.IO.File.Exists(Glb_TDSPath & "\" & "TmpCSVData.csv") Then
                                                                    System.IO.File.Delete(NewCSVfilepath)
                                                                End If

                                                                ' The existence check that follows is the only sign
                                                                ' here that this call produced the file.
                                                                CreateDataCSVfile(DS_Slave, row("TABLE_NAME"), NewDataBaseComp, CurrentYear)

                                                                Dim strQry As String = ""
                                                                If System.IO.File.Exists(Glb_TDSPath & "\" & "TmpCSVData.csv") Then

                                                                    ' Backslashes are doubled because MySQL treats a
                                                                    ' backslash in a string literal as an escape.
                                                                    NewCSVfilepath = NewCSVfilepath.Replace("\", "\\")
                                                                    ' Without LOCAL, MySQL reads the file on the server
                                                                    ' host. Fields are comma-separated and
                                                                    ' double-quote-enclosed, lines end in CR LF, and the
                                                                    ' first line, a header, is skipped.
                                                                    strQry = "LOAD DATA INFILE '" & NewCSVfilepath & "' INTO TABLE " & row("TABLE_NAME") & " FIELDS TERMINATED BY ',' ENCLOSED BY '""' LINES TERMINATED BY '\r\n' IGNORE 1 LINES"

                                                                    issuceed = ExecuteNonQuery(strQry, CurrentYear, NewDataBaseComp)
                                                                Else
                                                                    ' When no CSV was produced, the log records the
                                                                    ' empty query together with both database names.
                                                                    CreateLog("SQL Query : " & strQry, Me.Name, "CreateDataCSVfile ,Multiuser TDSComp :" & NewDataBaseComp & " , TableName :" & row("TABLE_NAME") & " , SingleUser TDS Com" & Glb_SingleUserTdscom)
                                                                End If
                                                            End If

                                                        End If
                                                    End If
                                                End If
                                            Next

                                        Else
                                            ' Companies whose master record is not available for
                                            ' this year are skipped without a message.
                                            Continue For
                                        End If
                                    Else
                                        Dim dtt As DataSet
                                        ' information_schema.TABLES is searched for the schema
                                        ' named after the matched master ID. Zero rows means that
                                        ' database has no tables yet.
                                        dtt = GetDataset_Multiuser("Select  * From TABLES where TABLE_SCHEMA = 'tdscomp" & DR_Mst(0)("ID").ToString() & "'", "TABLES", "information_schema")
                                        If dtt.Tables(0).Rows.Count = 0 Then

                                            ' The database is created through the main database
                                            ' connection, named TDSComp plus the master ID.
                                            issuceed = ExecuteNonQuery("Create Database " & "TDSComp" & DR_Mst(0)("ID"), CurrentYear, Database_Main)
                                            ' The target name is assigned only for MULTIUSER
                                            ' installs; other types keep the current
                                            ' NewDataBaseComp.
                                            If Glb_TDSType = "MULTIUSER" Then
                                                NewDataBaseComp = "Tdscomp" & DR_Mst(0)("ID").ToString
                                            End If
                                            ' Connection names build up across companies. Once
                                            ' there are more than 18, and only for MULTIUSER, they
                                            ' are passed to KillConnections and the list starts
                                            ' over.
                                            ALconn.Add(NewDataBaseComp)

                                            If ALconn.Count > 18 Then
                                                If Glb_TDSType = "MULTIUSER" Then
                                                    KillConnections(ALconn)

                                                    ALconn = New ArrayList
                                                End If

                                            End If

                                            ' Called with the numeric master ID before the tables
                                            ' are created.
                                            ReturnConstr((Val(DR_Mst(0)("ID").ToString)))

                                            ' Tables are created first and then passed through
                                            ' UpdateTableNew, both before any rows are copied into
                                            ' them.
                                            CreateTableforTdsmain(NewDataBaseComp, CurrentYear)

                                            UpdateTableNew(NewDataBaseComp, CurrentYear)
                                            ' The company's Access file is opened by OrgCode from
                                            ' the single-user master, as in the new-company path.
                                            issuceed = ConnectTDScomp(Glb_TDSPath & "\" & FromYear & "\" & "Comp" & Val(DR_CompanyData(0)("OrgCode")) & ".mdb")
                                            dtConCompany = pvt_connComp.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                                            PBTable.Visible = True
                                            PBTable.Enabled = True
                                            PBTable.Minimum = 0
                                            PBTable.Value = 0
                                            PBTable.Maximum = dtConCompany.Rows.Count
                                            ' Same table walk as the new-company path. The
                                            ' differences: large tables below 4000 rows are
                                            ' batched into one multi-row INSERT, and there is no
                                            ' per-row Try.
                                            For Each row As DataRow In dtConCompany.Rows
                                                PBTable.Value = PBTable.Value + 1

                                                DS_Slave = GetDataset_Singleuser("Select  * From " & row("TABLE_NAME"), row("TABLE_NAME"))

                                                If DS_Slave.Tables.Count > 0 AndAlso DS_Slave.Tables(0).Rows.Count > 0 Then

                                                    ' Same twelve excluded table names as the
                                                    ' new-company path.
                                                    If row("TABLE_NAME").ToString().trim().ToLower() <> "statecode".ToLower() And row("TABLE_NAME").ToString().trim().ToLower() <> "individual1".ToLower() And row("TABLE_NAME").ToString().trim().ToLower() <> "individual2".ToLower() And row("TABLE_NAME").ToString().trim().ToLower() <> "Report26Deductee".ToLower() And row("TABLE_NAME").ToString().trim().ToLower() <> "Report26Challan".ToLower() And row("TABLE_NAME").ToString.trim.ToLower <> "Report24Salary".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "Report24Perq".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "MSysAccessObjects".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "form10e_annexurei".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "form10e_education".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "form10e_incometax".ToLower And row("TABLE_NAME").ToString.trim.ToLower <> "form10e_surcharge".ToLower Then
                                                        Lbltable.Visible = True
                                                        Lbltable.Text = "Table Name - " & row("TABLE_NAME").trim
                                                        Application.DoEvents()
                                                        strTable = row("TABLE_NAME")
                                                        strQuery = ""
                                                        strJoinColumn = ""
                                                        If row("TABLE_NAME").ToString().trim().ToLower() = "sectiondetail".ToLower() Then
                                                            ' For single user data.

                                                            For Each DR_Single As DataRow In DS_Slave.Tables(0).Rows
                                                                StrInsert = ""
                                                                strQuery = ""
                                                                StrInsert = "Insert into " & row("TABLE_NAME") & "("
                                                                ' As before, only sectiondetail rows whose PartyId
                                                                ' is a number above zero are kept.
                                                                If Val(NullCheckString(DR_Single("PartyId"))) > 0 Then
                                                                    strJoinColumn = ""
                                                                    For c As Integer = 0 To DS_Slave.Tables(0).Columns.Count - 1
                                                                        If DS_Slave.Tables(0).Columns(c).ColumnName.Trim().ToUpper = "DEC" Then
                                                                            strJoinColumn = strJoinColumn & "Decc" & ","
                                                                        Else
                                                                            strJoinColumn = strJoinColumn & DS_Slave.Tables(0).Columns(c).ColumnName & ","
                                                                        End If
                                                                        stredata = getDSColumnType(DS_Slave.Tables(0).Columns(c).DataType)

                                                                        If NullCheckString(DR_Single(c)) = " " And DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "datetime" Then

                                                                            ' An empty date, returned as a single space, is
                                                                            ' written as the literal 0.
                                                                            strQuery = strQuery & " 0, "

                                                                        ElseIf NullCheckString(DR_Single(c)) = " " Then
                                                                            strQuery = strQuery & stredata & getDSDataType(DS_Slave.Tables(0).Columns(c).DataType) & stredata & " , "
                                                                        ElseIf DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "datetime" Then
                                                                            strQuery = strQuery & StrDateFormtQuery(NullCheckString(DR_Single(c))) & " , "
                                                                        Else
                                                                            strQuery = strQuery & stredata & MySqlHelper.EscapeString(NullCheckString(DR_Single(c))) & stredata & " , "
                                                                        End If

                                                                    Next
                                                                    If strJoinColumn.Length > 0 Then
                                                                        strJoinColumn = Microsoft.VisualBasic.Left(strJoinColumn, Len(strJoinColumn) - 1) & ")Values"
                                                                        ' Each tuple ends with "),", and the comma after the
                                                                        ' last one is removed once all rows are done.
                                                                        strQuery = "(" & Microsoft.VisualBasic.Left(strQuery, Len(strQuery.Trim) - 1) & "),"

                                                                    End If
                                                                    TmpCSVCreatequery = TmpCSVCreatequery & strQuery
                                                                End If

                                                            Next
                                                            If TmpCSVCreatequery.Length > 0 Then
                                                                TmpCSVCreatequery = Microsoft.VisualBasic.Left(TmpCSVCreatequery, Len(TmpCSVCreatequery.Trim) - 1)
                                                            End If

                                                            StrInsert = StrInsert & strJoinColumn & TmpCSVCreatequery
                                                            If TmpCSVCreatequery.Length > 0 Then AL_SingleData.Add(StrInsert)
                                                            TmpCSVCreatequery = ""
                                                            If AL_SingleData.Count > 0 Then
                                                                issuceed = ExecuteNonQueryTDS_MultipleNew(AL_SingleData, CurrentYear, NewDataBaseComp)
                                                                AL_SingleData.Clear()

                                                            End If
                                                        ElseIf row("TABLE_NAME").ToString().trim().ToLower() = "individual".ToLower() Then
                                                            Dim ds_single As New DataSet
                                                            Dim strIndividual As String = ""

                                                            ' Only IDs checked in the Access copy are flagged in
                                                            ' the target database.
                                                            ds_single = GetDataset_Singleuser("Select ID From individual Where chkState = True", "individual")

                                                            For Each mdr As DataRow In ds_single.Tables(0).Rows
                                                                strIndividual = strIndividual & mdr("ID") & ","
                                                            Next

                                                            If strIndividual.Length > 0 Then
                                                                strIndividual = Microsoft.VisualBasic.Left(strIndividual, Len(strIndividual.Trim) - 1)
                                                            End If
                                                            If strIndividual.Length > 0 Then issuceed = ExecuteNonQuery("UPDATE individual SET chkState =-1 WHERE ID IN (" & strIndividual & ")", CurrentYear, NewDataBaseComp)
                                                        Else
                                                            If DS_Slave.Tables(0).Rows.Count < 4000 Then
                                                                ' Unlike the new-company path, every row becomes one
                                                                ' tuple of a single INSERT executed once per table.
                                                                For Each DR_Single As DataRow In DS_Slave.Tables(0).Rows
                                                                    StrInsert = ""
                                                                    strQuery = ""
                                                                    strJoinColumn = ""
                                                                    StrInsert = "Insert into " & row("TABLE_NAME") & "("
                                                                    For c As Integer = 0 To DS_Slave.Tables(0).Columns.Count - 1

                                                                        If DS_Slave.Tables(0).Columns(c).ColumnName.Trim().ToUpper = "DEC" Then
                                                                            strJoinColumn = strJoinColumn & "Decc" & ","
                                                                        Else
                                                                            strJoinColumn = strJoinColumn & DS_Slave.Tables(0).Columns(c).ColumnName & ","
                                                                        End If
                                                                        stredata = getDSColumnType(DS_Slave.Tables(0).Columns(c).DataType)
                                                                        If DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "datetime" Then
                                                                            ' Dates use the trimmed-blank test, while other
                                                                            ' columns count as empty only when NullCheckString
                                                                            ' returns a single space.
                                                                            If NullCheckString(DR_Single(c)).Trim.ToString = "" Then

                                                                                strQuery = strQuery & "0" & ","

                                                                            Else
                                                                                strQuery = strQuery & StrDateFormtQuery(NullCheckString(DR_Single(c))) & " , "

                                                                            End If
                                                                        ElseIf NullCheckString(DR_Single(c)) = " " Then
                                                                            strQuery = strQuery & stredata & getDSDataType(DS_Slave.Tables(0).Columns(c).DataType) & stredata & " , "
                                                                        ElseIf DS_Slave.Tables(0).Columns(c).DataType.Name.ToString.ToLower = "datetime" Then
                                                                            strQuery = strQuery & StrDateFormtQuery(NullCheckString(DR_Single(c))) & " , "
                                                                        Else
                                                                            strQuery = strQuery & stredata & MySqlHelper.EscapeString(NullCheckString(DR_Single(c))) & stredata & " , "
                                                                        End If

                                                                    Next
                                                                    If strJoinColumn.Length > 0 Then
                                                                        strJoinColumn = Microsoft.VisualBasic.Left(strJoinColumn, Len(strJoinColumn) - 1) & ")Values"
                                                                        ' For "'1' , '2' , " this yields "('1' , '2' ),".
                                                                        ' The final comma of the combined list is removed
                                                                        ' after the loop.
                                                                        strQuery = "(" & Microsoft.VisualBasic.Left(strQuery, Len(strQuery.Trim) - 1) & "),"
                                                                    End If
                                                                    TmpCSVCreatequery = TmpCSVCreatequery & strQuery

                                                                Next
                                                                If TmpCSVCreatequery.Length > 0 Then
                                                                    TmpCSVCreatequery = Microsoft.VisualBasic.Left(TmpCSVCreatequery, Len(TmpCSVCreatequery.Trim) - 1)
                                                                End If

                                                                StrInsert = StrInsert & strJoinColumn & TmpCSVCreatequery
                                                                ' Added without a length check. The enclosing test
                                                                ' already guarantees the table has at least one row.
                                                                AL_SingleData.Add(StrInsert)
                                                                TmpCSVCreatequery = ""
                                                                If AL_SingleData.Count > 0 Then
                                                                    issuceed = ExecuteNonQueryTDS_MultipleNew(AL_SingleData, CurrentYear, NewDataBaseComp)
                                                                    AL_SingleData.Clear()
                                                                End If
                                                            Else

                                                                ' Same shared CSV path and delete-first step as the
                                                                ' new-company path.
                                                                Dim NewCSVfilepath As String = Glb_TDSPath & "\" & "TmpCSVData.csv"
                                                                If System.IO.File.Exists(Glb_TDSPath & "\" & "TmpCSVData.csv") Then
                                                                    System.IO.File.Delete(NewCSVfilepath)
                                                                End If

                                                                CreateDataCSVfile(DS_Slave, row("TABLE_NAME"), NewDataBaseComp, CurrentYear)


                                                                If System.IO.File.Exists(Glb_TDSPath & "\" & "TmpCSVData.csv") Then

                                                                    NewCSVfilepath = NewCSVfilepath.Replace("\", "\\")
                                                                    ' Bulk-loads the exported CSV with the same field
                                                                    ' and line rules as the new-company path.
                                                                    issuceed = ExecuteNonQuery("LOAD DATA INFILE '" & NewCSVfilepath & "' INTO TABLE " & row("TABLE_NAME") & " FIELDS TERMINATED BY ',' ENCLOSED BY '""' LINES TERMINATED BY '\r\n' IGNORE 1 LINES", CurrentYear, NewDataBaseComp)
                                                                End If
                                                            End If

                                                        End If
                                                    End If
                                                End If
                                            Next
                                            If DS_Company.Tables.Count > 0 AndAlso cnt_comp < DS_Company.Tables(0).Rows.Count Then
                                                Exit For
                                            End If
                                        End If
                                    End If


                                Next
                                ' Counts ticked years processed.
                                cnt_comp = cnt_comp + 1
                            End If
                        Next

                        ' Reached only if no ticked company had an existing year folder in any
                        ' ticked year. The success message is then not shown.
                        If Not companyFind Then
                            MsgBox("Database folder does not exists")
                            Exit Function
                        End If
                        ' Progress widgets are hidden only on this completed path.
                        PBCompany.Visible = False
                        PBTable.Visible = False
                        lblCompany.Visible = False
                        Lbltable.Visible = False
                        PBYear.Minimum = 0
                        PBYear.Value = 0
                        ' Shown whenever the loops finish, even if single statements failed. Such
                        ' failures surface only through Glb_ErrorList below.
                        MsgBox("Database Import Successfully")
                        If Glb_ErrorList.Trim() <> "" Then
                            Dim str As New System.Text.StringBuilder
                            If Glb_ErrorList.Length > 0 Then
                                ' The error list is written to LogImportErrorList.log in the
                                ' install folder, replacing any earlier copy.
                                Dim objWriter As New System.IO.StreamWriter(Glb_TDSPath & "\" & "LogImportErrorList.log", False)
                                objWriter.Write(Glb_ErrorList)
                                objWriter.Close()
                                objWriter.Dispose()
                            End If

                            ' The same list is also shown to the user.
                            MsgBox("Error List :" & Environment.NewLine & Glb_ErrorList)

                        End If
                    End If
                End If
            Else 'TDSmain.mdb does not exist
                ' Without TDSMain.mdb nothing is imported.
                MsgBox("TDSMain.mdb does not exists")
                Exit Function
            End If
        Catch ex As Exception
            ' intTable is joined straight onto the table name, so table Deductee with count 2 is
            ' logged as "Deductee2".
            CreateLog(ex.Message, Me.Name, "ImportFromSingleuser :" & strCompname & " - " & strTable & intTable & " , TDSComp : " & NewDataBaseComp)
            MsgBox("Database Import not completed" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Web-e-TDS")
        End Try

    End Function
End Class
