Imports System.IO
Imports System.Data.OleDb

Partial Public Class Import_Single_user
    Inherits Form

    ''' <summary>
    ''' Declared with no return type and no path assigns a result, so callers get Nothing back; the
    ''' outcome reaches the user through message boxes, CreateLog and the LogImportErrorList.log
    ''' file instead.
    ''' </summary>
    Private Function ImportFromSingleuser4()

        Dim CreateCommand As String
        Dim schemaTable As System.Data.DataTable
        ' strcol builds the column list, cmdtext one row's value tuple, sqlstr the joined tuples
        ' for the current table and strMeterial the full INSERT statement; cha is the delimiter
        ' set on both sides of each value.
        Dim strcol, sqlstr, strMeterial, cmdtext, cha As String
        ' Holds the name of the table being copied, so the Catch block can put it in the log
        ' entry.
        Dim answer As String
        ' Totrec is the row count of the current table and picks between the INSERT path and the
        ' CSV path. Totalrecord counts companies sent through CreateNewcompany and goes into the
        ' error log. M is the column index of every For m loop below, because Visual Basic names
        ' ignore case.
        Dim Totrec, M, Totalrecord As Integer
        ' Set once any checked company's year folder exists; if it is still False after the loops,
        ' the user gets the missing-folder message instead of the success message.
        Dim Filefound As Boolean = False
        Dim FYear As String
        ' Set by the first scan below when at least one company row is ticked; only presence
        ' matters, not which one.
        Dim company As Boolean = False
        ' Same rule for the financial-year list: one ticked row is enough.
        Dim FinancialYearBackup As Boolean = False
        ' Rows of DS_Singleuser.Tables(0) whose ID equals the current company id; row 0 supplies
        ' OrgCode for the .mdb path and the whole array goes to CreateNewcompany and
        ' IsMasterRecordAvailable.
        Dim drc() As DataRow

        Try

            'Get Selected Company
            If Me.ltv_Company.Items.Count > 0 Then
                ' Stops at the first checked item, since the check below only needs to know that
                ' one exists.
                For j = 0 To Me.ltv_Company.Items.Count - 1
                    If Me.ltv_Company.Items(j).Checked = True Then
                        company = True
                        Exit For
                    End If
                Next
            End If

            'Get Selected FinancialYear
            If Me.lvwBackupyear.Items.Count > 0 Then
                ' Same early exit for years; the real per-year work happens in the main loop
                ' further down.
                For j = 0 To Me.lvwBackupyear.Items.Count - 1
                    If Me.lvwBackupyear.Items(j).Checked = True Then
                        FinancialYearBackup = True
                        Exit For
                    End If
                Next
            End If

            ' Company is checked before year, so when both lists are unticked the user is told
            ' about the company first.
            If company = False Then
                MsgBox("Please Select Company")
                Exit Function
            End If

            ' Both checks exit before any file or database is touched, so a missing selection
            ' leaves everything unchanged.
            If FinancialYearBackup = False Then
                MsgBox("Select Financial year")
                Exit Function
            End If


            ' An empty setting falls back to the startup folder. A Glb_TDSPath that names a file
            ' is cut back to its folder: C:\TDS\Web-e-TDS.exe gives C:\TDS. A folder stays as it
            ' is, so the next Import looks in the same place.
            If Glb_TDSPath.Trim = "" Then
                Glb_TDSPath = Application.StartupPath
            ElseIf File.Exists(Glb_TDSPath) Then
                Glb_TDSPath = Path.GetDirectoryName(Glb_TDSPath)
            End If

            ' A missing executable only raises a message; the import still goes on, and only a
            ' missing TDSMain.mdb below stops it.
            If Not File.Exists(Glb_TDSPath & "\Web-e-TDS.exe") Then
                MsgBox("Web-e-TDS path does not Exists")
            End If

            ' Called before any connection is opened, so whatever it sets up is in place for the
            ' server calls that follow.
            Call FindMySQLEngine()

            ' TDSMain.mdb in the resolved folder is the one file this method requires; without it
            ' the Else branch at the end shows a message and exits.
            If File.Exists(Glb_TDSPath & "\TDSMain.mdb") Then

                ' When Connect returns False none of the import runs and the method ends without a
                ' message.
                If Connect(Glb_TDSPath & "\TDSMain.mdb") = True Then

                    ' Datasets created here are reused for every year and company: dsyearcom is
                    ' replaced per year, and dsmultcompany per table.
                    Dim DSYear As New DataSet
                    Dim CounterNew As Integer = 0
                    Dim dsyearcom As New DataSet
                    Dim dsmultcompany As New DataSet
                    ' Starts at 2020 (2025 - 5, and the floor below keeps it at no less than
                    ' 2020); every later use comes after it has been reset from the checked year's
                    ' text inside the year loop.
                    Dim iFYStartyear As Integer = 2025 - 5

                    If iFYStartyear < 2020 Then iFYStartyear = 2020

                    schemaTable = pvt_conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})

                    ' These accumulators are appended to row by row, so they must start empty;
                    ' sqlstr is also emptied after each table's statement is queued.
                    Totrec = 0
                    sqlstr = ""
                    cmdtext = ""
                    strMeterial = ""
                    strcol = ""

                    ' Only the year bar shows at first; the company and table bars and labels
                    ' appear once a company is being processed.
                    PBYear.Visible = True
                    PBYear.Enabled = True

                    PBCompany.Visible = False
                    PBTable.Visible = False
                    lblCompany.Visible = False
                    Lbltable.Visible = False
                    lbl_Table.Visible = True


                    ' PBYear moves one step per checked year inside the loop below.
                    PBYear.Minimum = 0
                    PBYear.Maximum = 6
                    PBYear.Value = 0


                    ' Always true here, because the selection check above needs at least one
                    ' company row to be ticked.
                    If ltv_Company.Items.Count > 0 Then
                        PBCompany.Visible = True
                        PBCompany.Enabled = True

                        'FOR FINANCIAL YEAR  START

                        PBCompany.Minimum = 0
                        ' The maximum is the full list length, ticked or not, while the value only
                        ' advances when a company goes through the new-company path.
                        PBCompany.Maximum = ltv_Company.Items.Count

                        ' Outer loop over financial years; for each checked year every checked
                        ' company is handled before the next year starts.
                        For i As Integer = 0 To Me.lvwBackupyear.Items.Count - 1

                            If lvwBackupyear.Items(i).Checked Then
                                PBYear.Value = PBYear.Value + 1
                                ' The company bar restarts for every year, so it shows progress
                                ' within one year only.
                                PBCompany.Value = 0
                                FYear = i & "-" & i + 1
                                ' The item text is both the folder name and the source of the
                                ' year: for a text such as 2024-25, FYear names folder
                                ' Glb_TDSPath\2024-25 and Val of the first four characters gives
                                ' iFYStartyear = 2024.
                                Dim CIDBackUp As String = lvwBackupyear.Items(i).Text
                                FYear = lvwBackupyear.Items(i).Text
                                iFYStartyear = Val(Strings.Left(CIDBackUp, 4))

                                If iFYStartyear = 2024 Then
                                    lbl_Table.Text = ""
                                End If

                                ' Loads every undeleted mstCompany row from this year onward; for
                                ' 2024 that includes 2024 and later rows, and the company lookup
                                ' further down narrows it to FinancialYear = 2024 exactly.
                                dsyearcom = GetDataset_Multiuser("Select  * From mstCompany where FinancialYear >= " & iFYStartyear & " and IsCompDel = 0 order by ID,FinancialYear", "mstCompany", "TDSMain")

                                lbl_Table.Text = ""
                                lbl_Table.Visible = True
                                lbl_Table.Enabled = True
                                lbl_Table.Text = "Financial year : " & FYear

                                ' Lets the form repaint the label and progress bars during the
                                ' long loop, and also lets other queued UI events run at this
                                ' point.
                                Application.DoEvents()

                                ' Inner loop over ticked companies; a company whose year folder or
                                ' .mdb is missing is skipped silently for that year.
                                For j = 0 To ltv_Company.Items.Count - 1
                                    If ltv_Company.Items(j).Checked = True Then
                                        If Directory.Exists(Glb_TDSPath & "\" & FYear) Then
                                            Filefound = True
                                            ' AL is created per company and emptied after each
                                            ' table's statement runs, so it holds at most one
                                            ' statement at a time.
                                            Dim AL As New ArrayList
                                            ' Sub-items 1 to 4 carry id, name, TAN and PAN; they
                                            ' are stored in shared fields, so later code and the
                                            ' error log see the company being processed.
                                            cid = Me.ltv_Company.Items(j).SubItems(1).Text
                                            cname = Me.ltv_Company.Items(j).SubItems(2).Text
                                            Tanno = Me.ltv_Company.Items(j).SubItems(3).Text
                                            Panno = Me.ltv_Company.Items(j).SubItems(4).Text
                                            ' cid is placed unquoted in the filter, so ID is
                                            ' compared as a number.
                                            drc = DS_Singleuser.Tables(0).Select("ID = " & cid)
                                            ' Val strips formatting from the id: a cid of "007"
                                            ' looks for Comp7.mdb. The file opened later is named
                                            ' from drc's OrgCode, not from cid.
                                            If File.Exists(Glb_TDSPath & "\" & FYear & "\Comp" + Val(cid).ToString + ".mdb") Then
                                                lblCompany.Text = ""
                                                lblCompany.Visible = True
                                                lblCompany.Text = "Company Name - " & cname
                                                ' strCompname is also what the Catch block writes to
                                                ' the log, so an error names the company being
                                                ' imported.
                                                strCompname = cname

                                                PBCompany.Visible = True
                                                PBCompany.Enabled = True
                                                ' Leaves both loops and goes straight to the summary
                                                ' once the company bar would pass its maximum.
                                                If PBCompany.Value + 1 > Me.ltv_Company.Items.Count Then
                                                    GoTo ImportFinished
                                                End If

                                                ' Matches on display name, exact year and TAN;
                                                ' single quotes in the name are doubled so the
                                                ' DataTable filter still parses, e.g. A'B becomes
                                                ' 'A''B'.
                                                Dim drTDSID() As DataRow = dsyearcom.Tables(0).Select("DisplayName ='" & Replace(strCompname.Trim, "'", "''") & "' and FinancialYear = " & iFYStartyear & " and TANNo ='" & Tanno.Trim & "'")

                                                ' No matching mstCompany row means the company is
                                                ' not yet set up on the server for this year, so it
                                                ' is created here; otherwise the Else branch reuses
                                                ' its ID.
                                                If drTDSID.Length = 0 Then
                                                    ' When no master record is found the company is
                                                    ' skipped for this year with no message.
                                                    If IsMasterRecordAvailable(drc, FYear) Then
                                                        ' This branch does not set NewDataBaseComp itself;
                                                        ' the inserts below go to whatever database name it
                                                        ' holds once this call returns.
                                                        Call CreateNewcompany(iFYStartyear, drc)
                                                        ' The return value is stored but not tested;
                                                        ' Glb_SingleUserTdscom keeps the relative path of
                                                        ' the opened file for the log message on a failed
                                                        ' CSV load.
                                                        issuceed = ConnectTDScomp(Glb_TDSPath & "\" & FYear & "\Comp" & Val(drc(0).Item("OrgCode")) & ".mdb")
                                                        Glb_SingleUserTdscom = FYear & "\Comp" & Val(drc(0).Item("OrgCode")) & ".mdb"

                                                        ' The fourth OleDb restriction is TABLE_TYPE, so
                                                        ' only entries of type TABLE are listed and views
                                                        ' are left out.
                                                        schemaTable = pvt_connComp.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                                                        PBTable.Visible = True
                                                        PBTable.Enabled = True
                                                        PBTable.Minimum = 0
                                                        PBTable.Value = 0

                                                        ' Counts companies created through this path; the
                                                        ' total goes into the error log entry.
                                                        Totalrecord = Totalrecord + 1
                                                        ' The table bar steps once per listed table,
                                                        ' including skipped and empty ones, so it ends at
                                                        ' its maximum.
                                                        PBTable.Maximum = schemaTable.Rows.Count
                                                        PBCompany.Value = PBCompany.Value + 1
                                                        For Each dr As DataRow In schemaTable.Rows
                                                            PBTable.Value = PBTable.Value + 1
                                                            ' Reads every row of the table by its bare name; the
                                                            ' column order of this dataset sets both the column
                                                            ' list and the value order of the INSERT.
                                                            dsmultcompany = GetDataset_Singleuser("Select  * From " & dr("TABLE_NAME"), dr("TABLE_NAME"))
                                                            ' Empty tables produce no statement at all; this
                                                            ' also means the individual flag update below only
                                                            ' runs when that table has rows.
                                                            If dsmultcompany.Tables.Count > 0 Then
                                                                If dsmultcompany.Tables(0).Rows.Count > 0 Then

                                                                    ' Twelve tables are never copied; names are trimmed
                                                                    ' and compared case-insensitively, so
                                                                    ' MSYSACCESSOBJECTS is skipped as well.
                                                                    If dr("TABLE_NAME").trim.ToString.ToLower <> "statecode".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "individual1".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "individual2".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "Report26Deductee".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "Report26Challan".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "Report24Salary".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "Report24Perq".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "MSysAccessObjects".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "form10e_annexurei".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "form10e_education".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "form10e_incometax".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "form10e_surcharge".ToLower Then
                                                                        Lbltable.Visible = True
                                                                        Lbltable.Text = "Table Name - " & dr("TABLE_NAME").trim
                                                                        Application.DoEvents()
                                                                        ' Kept for the log entry in the Catch block.
                                                                        answer = dr("TABLE_NAME")

                                                                        cmdtext = ""
                                                                        strcol = ""

                                                                        ' sectiondetail has its own rules: rows are filtered
                                                                        ' on PartyId and the INSERT path is used only below
                                                                        ' 3000 rows.
                                                                        If dr("TABLE_NAME").trim.ToString.ToLower = "sectiondetail".ToLower Then
                                                                            Totrec = dsmultcompany.Tables(0).Rows.Count
                                                                            ' Below 3000 rows every kept row becomes one tuple
                                                                            ' of a single INSERT; at 3000 or more the table goes
                                                                            ' through the CSV path.
                                                                            If Totrec < 3000 Then
                                                                                For Each dr1 As DataRow In dsmultcompany.Tables(0).Rows
                                                                                    strMeterial = ""
                                                                                    cmdtext = ""

                                                                                    ' Rebuilt for every row but always from the same
                                                                                    ' table name, so the prefix left after the loop is
                                                                                    ' correct.
                                                                                    strMeterial = "Insert into " & dr("TABLE_NAME") & "("

                                                                                    ' Rows whose PartyId is blank, zero or not a number
                                                                                    ' give Val 0 and are left out; a table with no kept
                                                                                    ' rows leaves sqlstr empty and queues no statement.
                                                                                    If Val(NullCheckString(dr1("PartyId"))) > 0 Then

                                                                                        ' Reset only for kept rows, so strcol ends up with
                                                                                        ' the column list of the last kept row, which is the
                                                                                        ' same for every row.
                                                                                        strcol = ""
                                                                                        For m = 0 To dsmultcompany.Tables(0).Columns.Count - 1
                                                                                            ' The target table takes this column as Decc, so
                                                                                            ' only the name in the column list changes; the
                                                                                            ' value keeps its position.
                                                                                            If dsmultcompany.Tables(0).Columns.Item(m).ColumnName.Trim.ToUpper = "DEC" Then
                                                                                                strcol = strcol & "Decc,"
                                                                                            Else
                                                                                                strcol = strcol & dsmultcompany.Tables(0).Columns.Item(m).ColumnName & ","
                                                                                            End If
                                                                                            ' getDSColumnType picks the delimiter from the
                                                                                            ' column's .NET type; the same cha wraps both real
                                                                                            ' values and defaults.
                                                                                            cha = getDSColumnType(dsmultcompany.Tables(0).Columns.Item(m).DataType)
                                                                                            ' In this branch an empty cell is recognised by
                                                                                            ' NullCheckString returning a single space; an empty
                                                                                            ' date becomes an unquoted 0.
                                                                                            If NullCheckString(dr1(m)) = " " And dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                                cmdtext = cmdtext & " 0, "
                                                                                            ElseIf NullCheckString(dr1(m)) = " " Then
                                                                                                ' Other empty cells get the default value
                                                                                                ' getDSDataType gives for the column type, wrapped
                                                                                                ' in the same delimiter.
                                                                                                cmdtext = cmdtext & cha & getDSDataType(dsmultcompany.Tables(0).Columns.Item(m).DataType) & cha & " , "
                                                                                            ElseIf dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                                ' Dates go through StrDateFormtQuery and are not
                                                                                                ' wrapped in cha here.
                                                                                                cmdtext = cmdtext & StrDateFormtQuery(NullCheckString(dr1(m))) & " , "
                                                                                            Else
                                                                                                ' Single quotes are doubled so a value such as
                                                                                                ' O'Brien goes in as O''Brien inside the quoted
                                                                                                ' literal.
                                                                                                cmdtext = cmdtext & cha & Replace(NullCheckString(dr1(m)), "'", "''") & cha & " , "
                                                                                            End If
                                                                                        Next

                                                                                        ' Trims the trailing separators: ID,Name, becomes
                                                                                        ' ID,Name)Values, and a value list 5 , 'A' , (length
                                                                                        ' 10, trimmed 9) is cut to its first 8 characters
                                                                                        ' and wrapped as (5 , 'A' ),.
                                                                                        If strcol.Length > 0 Then
                                                                                            strcol = Strings.Left(strcol, (Len(strcol) - 1)) & ")Values"
                                                                                            cmdtext = "(" & Strings.Left(cmdtext, (Len(cmdtext.Trim) - 1)) & ")" & ","
                                                                                        End If

                                                                                        ' Tuples pile up across rows, e.g. (1),(2), before
                                                                                        ' the final trailing comma is removed after the
                                                                                        ' loop.
                                                                                        sqlstr = sqlstr & cmdtext
                                                                                    End If


                                                                                Next
                                                                                If sqlstr.Length > 0 Then
                                                                                    ' Drops the last comma: (1),(2), becomes (1),(2).
                                                                                    sqlstr = Strings.Left(sqlstr, Len(sqlstr.Trim) - 1)
                                                                                End If
                                                                                ' Gives one statement such as Insert into
                                                                                ' sectiondetail(ID,Name)Values(1),(2).
                                                                                strMeterial = strMeterial & strcol & sqlstr


                                                                                ' Only queued when at least one row passed the
                                                                                ' PartyId test; sqlstr is then cleared for the next
                                                                                ' table.
                                                                                If sqlstr.Length > 0 Then AL.Add(strMeterial)
                                                                                sqlstr = ""

                                                                                If AL.Count > 0 Then
                                                                                    ' Runs the queued statement against NewDataBaseComp
                                                                                    ' for this year, then empties the list so the next
                                                                                    ' table starts clean.
                                                                                    issuceed = ExecuteNonQueryTDS_MultipleNew(AL, iFYStartyear, NewDataBaseComp)
                                                                                    AL.Clear()
                                                                                End If

                                                                            Else
                                                                                ' The temporary file is removed first, so the
                                                                                ' existence check after CreateDataCSVfile shows
                                                                                ' whether this table's CSV was written.
                                                                                Dim myCSVFile As String = Glb_TDSPath & "\TmpCSVData.csv"
                                                                                If File.Exists(Glb_TDSPath & "\TmpCSVData.csv") Then
                                                                                    File.Delete(myCSVFile)
                                                                                End If
                                                                                Call CreateDataCSVfile(dsmultcompany, dr("TABLE_NAME"), NewDataBaseComp, iFYStartyear)
                                                                                If File.Exists(Glb_TDSPath & "\TmpCSVData.csv") Then
                                                                                    ' Backslashes are doubled because inside the SQL
                                                                                    ' string literal a backslash escapes the next
                                                                                    ' character: C:\TDS\TmpCSVData.csv becomes
                                                                                    ' C:\\TDS\\TmpCSVData.csv.
                                                                                    myCSVFile = myCSVFile.Replace("\", "\\")
                                                                                    ' The CSV must be comma separated, with fields in
                                                                                    ' double quotes, CRLF line ends and one header line,
                                                                                    ' which IGNORE 1 LINES skips.
                                                                                    Dim strsql_import As String = "LOAD DATA INFILE '" & myCSVFile & "' INTO TABLE " & dr("TABLE_NAME") & " FIELDS TERMINATED BY ',' ENCLOSED BY '""' LINES TERMINATED BY '\r\n' IGNORE 1 LINES"
                                                                                    issuceed = ExecuteNonQuery(strsql_import, iFYStartyear, NewDataBaseComp)
                                                                                End If
                                                                            End If

                                                                        ElseIf dr("TABLE_NAME").trim.ToString.ToLower = "individual".ToLower Then

                                                                            ' No individual rows are copied; only the chkState
                                                                            ' flag is carried over for IDs flagged in the
                                                                            ' source.
                                                                            Dim TempDS As New DataSet
                                                                            Dim strId As String = ""
                                                                            TempDS = GetDataset_Singleuser("Select ID From individual Where chkState = True", "individual")
                                                                            For Each drTempDs As DataRow In TempDS.Tables(0).Rows
                                                                                ' Builds a list such as 3,7, from the flagged IDs;
                                                                                ' the trailing comma is cut next, giving 3,7.
                                                                                strId = strId & drTempDs("ID") & ","
                                                                            Next
                                                                            If strId.Length > 0 Then
                                                                                strId = Strings.Left(strId, Len(strId.Trim) - 1)
                                                                            End If
                                                                            ' Skipped when no source row is flagged, so an empty
                                                                            ' IN () list is never sent.
                                                                            If strId.Length > 0 Then issuceed = ExecuteNonQuery("UPDATE individual SET chkState =-1 WHERE ID IN (" & strId & ")", iFYStartyear, NewDataBaseComp)
                                                                        Else
                                                                            ' Every other table that is not excluded: below 4000
                                                                            ' rows one INSERT, otherwise the CSV path.
                                                                            Totrec = dsmultcompany.Tables(0).Rows.Count

                                                                            If Totrec < 4000 Then


                                                                                For Each dr1 As DataRow In dsmultcompany.Tables(0).Rows
                                                                                    strMeterial = ""
                                                                                    cmdtext = ""
                                                                                    strcol = ""
                                                                                    strMeterial = "Insert into " & dr("TABLE_NAME") & "("
                                                                                    ' An exception inside the column loop is caught and
                                                                                    ' ignored, and the row is still appended with
                                                                                    ' whatever columns were built before it.
                                                                                    Try
                                                                                        For m = 0 To dsmultcompany.Tables(0).Columns.Count - 1
                                                                                            If dsmultcompany.Tables(0).Columns.Item(m).ColumnName.Trim.ToUpper = "DEC" Then
                                                                                                strcol = strcol & "Decc,"
                                                                                            Else
                                                                                                strcol = strcol & dsmultcompany.Tables(0).Columns.Item(m).ColumnName & ","
                                                                                            End If

                                                                                            cha = getDSColumnType(dsmultcompany.Tables(0).Columns.Item(m).DataType)
                                                                                            ' Datetime columns are handled first in this branch:
                                                                                            ' blank becomes 0, anything else goes through
                                                                                            ' StrDateFormtQuery.
                                                                                            If dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                                If NullCheckString(dr1(m)).Trim.ToString = "" Then
                                                                                                    ' Written as 0, without a trailing space; the
                                                                                                    ' trimmed cut further down still removes just that
                                                                                                    ' comma when it ends the row.
                                                                                                    cmdtext = cmdtext & "0,"
                                                                                                Else
                                                                                                    cmdtext = cmdtext & StrDateFormtQuery(NullCheckString(dr1(m))) & " , "
                                                                                                End If

                                                                                            ElseIf NullCheckString(dr1(m)).Trim.ToString = "" Then
                                                                                                cmdtext = cmdtext & cha & getDSDataType(dsmultcompany.Tables(0).Columns.Item(m).DataType) & cha & " , "
                                                                                            ElseIf dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                                cmdtext = cmdtext & StrDateFormtQuery(NullCheckString(dr1(m))) & " , "
                                                                                            ElseIf dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "double" Then
                                                                                                If NullCheckString(dr1(m)).Trim.ToString = "" Then
                                                                                                    cmdtext = cmdtext & cha & "0" & cha & " , "
                                                                                                Else
                                                                                                    cmdtext = cmdtext & cha & NullCheckString(dr1(m)) & cha & " , "
                                                                                                End If
                                                                                            Else
                                                                                                ' Text is trimmed and its quotes doubled before it
                                                                                                ' is wrapped.
                                                                                                cmdtext = cmdtext & cha & Replace(NullCheckString(dr1(m)).ToString.Trim, "'", "''") & cha & " , "
                                                                                            End If
                                                                                        Next
                                                                                    Catch ex As Exception

                                                                                    End Try


                                                                                    If strcol.Length > 0 Then
                                                                                        strcol = Strings.Left(strcol, (Len(strcol) - 1)) & ")Values"
                                                                                        ' Trims cmdtext before the cut, so the tuple ends at
                                                                                        ' the last value with no trailing spaces.
                                                                                        cmdtext = "(" & Strings.Left(cmdtext.Trim, (Len(cmdtext.Trim) - 1)) & ")" & ","
                                                                                    End If
                                                                                    sqlstr = sqlstr & cmdtext
                                                                                Next

                                                                                If sqlstr.Length > 0 Then
                                                                                    ' Same trailing comma removal as for sectiondetail,
                                                                                    ' applied to the trimmed string.
                                                                                    sqlstr = Strings.Left(sqlstr.Trim, (Len(sqlstr.Trim) - 1))
                                                                                End If


                                                                                strMeterial = strMeterial & strcol & sqlstr

                                                                                ' Queued without a length check; since empty tables
                                                                                ' were filtered out above, at least one tuple is
                                                                                ' present here.
                                                                                AL.Add(strMeterial)
                                                                                sqlstr = ""

                                                                                If AL.Count > 0 Then
                                                                                    issuceed = ExecuteNonQueryTDS_MultipleNew(AL, iFYStartyear, NewDataBaseComp)
                                                                                    AL.Clear()
                                                                                End If
                                                                            Else
                                                                                ' Same temporary CSV handling as for sectiondetail,
                                                                                ' with 4000 rows as the limit.
                                                                                Dim myCSVFile As String = Glb_TDSPath & "\TmpCSVData.csv"
                                                                                If File.Exists(Glb_TDSPath & "\TmpCSVData.csv") Then
                                                                                    File.Delete(myCSVFile)
                                                                                End If
                                                                                Call CreateDataCSVfile(dsmultcompany, dr("TABLE_NAME"), NewDataBaseComp, iFYStartyear)
                                                                                Dim strsql_import As String = ""
                                                                                If File.Exists(Glb_TDSPath & "\TmpCSVData.csv") Then
                                                                                    myCSVFile = myCSVFile.Replace("\", "\\")
                                                                                    strsql_import = "LOAD DATA INFILE '" & myCSVFile & "' INTO TABLE " & dr("TABLE_NAME") & " FIELDS TERMINATED BY ',' ENCLOSED BY '""' LINES TERMINATED BY '\r\n' IGNORE 1 LINES"

                                                                                    issuceed = ExecuteNonQuery(strsql_import, iFYStartyear, NewDataBaseComp)
                                                                                Else
                                                                                    ' When no CSV was written the failure is logged with
                                                                                    ' an empty query, the target database, the table and
                                                                                    ' the source .mdb path, and the import moves on to
                                                                                    ' the next table.
                                                                                    CreateLog("SQL Query : " & strsql_import, Me.Name, "CreateDataCSVfile ,Multiuser TDSComp :" & NewDataBaseComp & " , TableName :" & dr("TABLE_NAME") & " , SingleUser TDS Com" & Glb_SingleUserTdscom)
                                                                                End If

                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        Next
                                                    End If

                                                Else

                                                    ' Looks for any table in schema tdscomp<ID>; for ID
                                                    ' 15 it checks 'tdscomp15'. When tables are found,
                                                    ' this company gets no copy for the year.
                                                    Dim CreateDBComp As DataSet = GetDataset_Multiuser("Select  * From TABLES where TABLE_SCHEMA = 'tdscomp" & drTDSID(0)("ID").ToString & "'", "TABLES", "information_schema")
                                                    If CreateDBComp.Tables(0).Rows.Count = 0 Then
                                                        ' Creates TDSComp<ID> through the connection named
                                                        ' by Database_Main, since the new database cannot be
                                                        ' used before it exists.
                                                        CreateCommand = "Create Database TDSComp" & drTDSID(0)("ID")
                                                        issuceed = ExecuteNonQuery(CreateCommand, iFYStartyear, Database_Main)

                                                        ' NewDataBaseComp is only changed for MULTIUSER; in
                                                        ' other modes it keeps its earlier value and the
                                                        ' inserts below go there.
                                                        If Glb_TDSType = "MULTIUSER" Then
                                                            NewDataBaseComp = "Tdscomp" & drTDSID(0)("ID").ToString
                                                        End If

                                                        ' ALconn collects database names; once it holds 19
                                                        ' or more, in MULTIUSER mode, KillConnections
                                                        ' receives the list and it starts again empty.
                                                        ALconn.Add(NewDataBaseComp)

                                                        If ALconn.Count > 18 Then
                                                            If Glb_TDSType = "MULTIUSER" Then
                                                                KillConnections(ALconn)
                                                                ALconn = New ArrayList
                                                            End If
                                                        End If
                                                        ' These three calls run before the company .mdb is
                                                        ' opened and before any insert, using the numeric ID
                                                        ' (Val of "15" gives 15) and the target database
                                                        ' name.
                                                        Call ReturnConstr(Val(drTDSID(0)("ID").ToString))
                                                        Call CreateTableforTdsmain(NewDataBaseComp, iFYStartyear)
                                                        Call UpdateTableNew(NewDataBaseComp, iFYStartyear)

                                                        ' Opens the company .mdb by OrgCode, the same way as
                                                        ' the new-company branch, so the schema and reads
                                                        ' below come from this file.
                                                        issuceed = ConnectTDScomp(Glb_TDSPath & "\" & FYear & "\Comp" & Val(drc(0).Item("OrgCode")) & ".mdb")

                                                        ' From here on the table loop applies the same
                                                        ' exclusions and copy rules as the new-company
                                                        ' branch; a change to one branch needs the same
                                                        ' change here.
                                                        schemaTable = pvt_connComp.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                                                        PBTable.Visible = True
                                                        PBTable.Enabled = True
                                                        PBTable.Minimum = 0
                                                        PBTable.Value = 0
                                                        ' The company bar is not advanced in this branch,
                                                        ' only the table bar.
                                                        PBTable.Maximum = schemaTable.Rows.Count


                                                        For Each dr As DataRow In schemaTable.Rows
                                                            PBTable.Value = PBTable.Value + 1

                                                            dsmultcompany = GetDataset_Singleuser("Select  * From " & dr("TABLE_NAME"), dr("TABLE_NAME"))

                                                            If dsmultcompany.Tables.Count > 0 Then
                                                                If dsmultcompany.Tables(0).Rows.Count > 0 Then

                                                                    ' Same twelve exclusions, compared the same way.
                                                                    If dr("TABLE_NAME").trim.ToString.ToLower <> "statecode".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "individual1".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "individual2".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "Report26Deductee".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "Report26Challan".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "Report24Salary".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "Report24Perq".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "MSysAccessObjects".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "form10e_annexurei".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "form10e_education".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "form10e_incometax".ToLower And dr("TABLE_NAME").trim.ToString.ToLower <> "form10e_surcharge".ToLower Then
                                                                        Lbltable.Visible = True
                                                                        Lbltable.Text = "Table Name - " & dr("TABLE_NAME").trim
                                                                        Application.DoEvents()
                                                                        answer = dr("TABLE_NAME")

                                                                        cmdtext = ""
                                                                        strcol = ""

                                                                        If dr("TABLE_NAME").trim.ToString.ToLower = "sectiondetail".ToLower Then
                                                                            Totrec = dsmultcompany.Tables(0).Rows.Count
                                                                            ' Same 3000-row limit and PartyId filter as in the
                                                                            ' new-company branch.
                                                                            If Totrec < 3000 Then
                                                                                For Each dr1 As DataRow In dsmultcompany.Tables(0).Rows
                                                                                    strMeterial = ""
                                                                                    cmdtext = ""

                                                                                    strMeterial = "Insert into " & dr("TABLE_NAME") & "("

                                                                                    ' Rows with PartyId Val of 0 or less are left out,
                                                                                    ' as in the other branch.
                                                                                    If Val(NullCheckString(dr1("PartyId"))) > 0 Then

                                                                                        strcol = ""
                                                                                        For m = 0 To dsmultcompany.Tables(0).Columns.Count - 1
                                                                                            ' DEC is again written as Decc in the column list.
                                                                                            If dsmultcompany.Tables(0).Columns.Item(m).ColumnName.Trim.ToUpper = "DEC" Then
                                                                                                strcol = strcol & "Decc,"
                                                                                            Else
                                                                                                strcol = strcol & dsmultcompany.Tables(0).Columns.Item(m).ColumnName & ","
                                                                                            End If

                                                                                            cha = getDSColumnType(dsmultcompany.Tables(0).Columns.Item(m).DataType)
                                                                                            ' A single space from NullCheckString marks an empty
                                                                                            ' cell, giving 0 for dates and the type default
                                                                                            ' otherwise.
                                                                                            If NullCheckString(dr1(m)) = " " And dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                                cmdtext = cmdtext & " 0, "
                                                                                            ElseIf NullCheckString(dr1(m)) = " " Then
                                                                                                cmdtext = cmdtext & cha & getDSDataType(dsmultcompany.Tables(0).Columns.Item(m).DataType) & cha & " , "
                                                                                            ElseIf dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                                cmdtext = cmdtext & StrDateFormtQuery(NullCheckString(dr1(m))) & " , "
                                                                                            Else
                                                                                                cmdtext = cmdtext & cha & Replace(NullCheckString(dr1(m)), "'", "''") & cha & " , "
                                                                                            End If
                                                                                        Next

                                                                                        If strcol.Length > 0 Then
                                                                                            strcol = Strings.Left(strcol, (Len(strcol) - 1)) & ")Values"
                                                                                            ' Cuts the trailing separator from the untrimmed
                                                                                            ' string by the trimmed length, as in the other
                                                                                            ' branch.
                                                                                            cmdtext = "(" & Strings.Left(cmdtext, (Len(cmdtext.Trim) - 1)) & ")" & ","
                                                                                        End If

                                                                                        sqlstr = sqlstr & cmdtext
                                                                                    End If
                                                                                Next
                                                                                If sqlstr.Length > 0 Then
                                                                                    sqlstr = Strings.Left(sqlstr, Len(sqlstr.Trim) - 1)
                                                                                End If
                                                                                strMeterial = strMeterial & strcol & sqlstr

                                                                                ' Queued only when some row passed the PartyId test.
                                                                                If sqlstr.Length > 0 Then AL.Add(strMeterial)
                                                                                sqlstr = ""

                                                                                If AL.Count > 0 Then
                                                                                    issuceed = ExecuteNonQueryTDS_MultipleNew(AL, iFYStartyear, NewDataBaseComp)
                                                                                    AL.Clear()
                                                                                End If
                                                                            Else
                                                                                ' Same CSV path for sectiondetail with 3000 rows or
                                                                                ' more.
                                                                                Dim myCSVFile As String = Glb_TDSPath & "\TmpCSVData.csv"
                                                                                If File.Exists(Glb_TDSPath & "\TmpCSVData.csv") Then
                                                                                    File.Delete(myCSVFile)
                                                                                End If
                                                                                Call CreateDataCSVfile(dsmultcompany, dr("TABLE_NAME"), NewDataBaseComp, iFYStartyear)
                                                                                If File.Exists(Glb_TDSPath & "\TmpCSVData.csv") Then
                                                                                    myCSVFile = myCSVFile.Replace("\", "\\")
                                                                                    Dim strsql_import As String = "LOAD DATA INFILE '" & myCSVFile & "' INTO TABLE " & dr("TABLE_NAME") & " FIELDS TERMINATED BY ',' ENCLOSED BY '""' LINES TERMINATED BY '\r\n' IGNORE 1 LINES"
                                                                                    issuceed = ExecuteNonQuery(strsql_import, iFYStartyear, NewDataBaseComp)
                                                                                End If
                                                                            End If
                                                                        Else

                                                                            ' Same chkState update for individual as in the
                                                                            ' new-company branch.
                                                                            If dr("TABLE_NAME").trim.ToString.ToLower = "individual".ToLower Then

                                                                                Dim TempDS As New DataSet
                                                                                Dim strId As String = ""
                                                                                TempDS = GetDataset_Singleuser("Select ID From individual Where chkState = True", "individual")
                                                                                For Each drTempDs As DataRow In TempDS.Tables(0).Rows
                                                                                    strId = strId & drTempDs("ID") & ","
                                                                                Next
                                                                                If strId.Length > 0 Then
                                                                                    strId = Strings.Left(strId, Len(strId.Trim) - 1)
                                                                                End If
                                                                                If strId.Length > 0 Then issuceed = ExecuteNonQuery("UPDATE individual SET chkState =-1 WHERE ID IN (" & strId & ")", iFYStartyear, NewDataBaseComp)
                                                                            Else
                                                                                Totrec = dsmultcompany.Tables(0).Rows.Count

                                                                                ' Below 4000 rows one INSERT; this copy has no Try
                                                                                ' around the column loop, so an error here reaches
                                                                                ' the outer Catch and ends the import.
                                                                                If Totrec < 4000 Then


                                                                                    For Each dr1 As DataRow In dsmultcompany.Tables(0).Rows
                                                                                        strMeterial = ""
                                                                                        cmdtext = ""
                                                                                        strcol = ""
                                                                                        strMeterial = "Insert into " & dr("TABLE_NAME") & "("
                                                                                        For m = 0 To dsmultcompany.Tables(0).Columns.Count - 1
                                                                                            If dsmultcompany.Tables(0).Columns.Item(m).ColumnName.Trim.ToUpper = "DEC" Then
                                                                                                strcol = strcol & "Decc,"
                                                                                            Else
                                                                                                strcol = strcol & dsmultcompany.Tables(0).Columns.Item(m).ColumnName & ","
                                                                                            End If
                                                                                            cha = getDSColumnType(dsmultcompany.Tables(0).Columns.Item(m).DataType)
                                                                                            ' Datetime columns again go first: blank gives 0,
                                                                                            ' anything else StrDateFormtQuery.
                                                                                            If dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                                If NullCheckString(dr1(m)).Trim.ToString = "" Then
                                                                                                    cmdtext = cmdtext & "0,"
                                                                                                Else
                                                                                                    cmdtext = cmdtext & StrDateFormtQuery(NullCheckString(dr1(m))) & " , "
                                                                                                End If

                                                                                            ElseIf NullCheckString(dr1(m)) = " " Then
                                                                                                cmdtext = cmdtext & cha & getDSDataType(dsmultcompany.Tables(0).Columns.Item(m).DataType) & cha & " , "
                                                                                            ElseIf dsmultcompany.Tables(0).Columns.Item(m).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                                cmdtext = cmdtext & StrDateFormtQuery(NullCheckString(dr1(m))) & " , "
                                                                                            Else
                                                                                                ' Text is trimmed with quotes doubled; doubles take
                                                                                                ' this path too and are wrapped in cha.
                                                                                                cmdtext = cmdtext & cha & Replace(NullCheckString(dr1(m)).ToString.Trim, "'", "''") & cha & " , "
                                                                                            End If
                                                                                        Next

                                                                                        If strcol.Length > 0 Then
                                                                                            strcol = Strings.Left(strcol, (Len(strcol) - 1)) & ")Values"
                                                                                            ' Same trailing-comma cut as the other branches.
                                                                                            cmdtext = "(" & Strings.Left(cmdtext, (Len(cmdtext.Trim) - 1)) & ")" & ","
                                                                                        End If
                                                                                        sqlstr = sqlstr & cmdtext
                                                                                    Next

                                                                                    If sqlstr.Length > 0 Then
                                                                                        sqlstr = Strings.Left(sqlstr, Len(sqlstr.Trim) - 1)
                                                                                    End If
                                                                                    strMeterial = strMeterial & strcol & sqlstr


                                                                                    ' Queued without a length check, as the table is
                                                                                    ' known to have rows.
                                                                                    AL.Add(strMeterial)
                                                                                    sqlstr = ""

                                                                                    If AL.Count > 0 Then
                                                                                        issuceed = ExecuteNonQueryTDS_MultipleNew(AL, iFYStartyear, NewDataBaseComp)
                                                                                        AL.Clear()
                                                                                    End If
                                                                                Else
                                                                                    ' CSV path for large tables; unlike the new-company
                                                                                    ' branch, a missing CSV here is not logged.
                                                                                    Dim myCSVFile As String = Glb_TDSPath & "\TmpCSVData.csv"
                                                                                    If File.Exists(Glb_TDSPath & "\TmpCSVData.csv") Then
                                                                                        File.Delete(myCSVFile)
                                                                                    End If
                                                                                    Call CreateDataCSVfile(dsmultcompany, dr("TABLE_NAME"), NewDataBaseComp, iFYStartyear)
                                                                                    Dim strsql_import As String = ""
                                                                                    If File.Exists(Glb_TDSPath & "\TmpCSVData.csv") Then
                                                                                        myCSVFile = myCSVFile.Replace("\", "\\")
                                                                                        strsql_import = "LOAD DATA INFILE '" & myCSVFile & "' INTO TABLE " & dr("TABLE_NAME") & " FIELDS TERMINATED BY ',' ENCLOSED BY '""' LINES TERMINATED BY '\r\n' IGNORE 1 LINES"
                                                                                        issuceed = ExecuteNonQuery(strsql_import, iFYStartyear, NewDataBaseComp)
                                                                                    End If

                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        Next

                                                        If DSYear.Tables.Count > 0 AndAlso CounterNew < DSYear.Tables(0).Rows.Count Then
                                                            GoTo NextYear
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                CounterNew = CounterNew + 1
                            End If
NextYear:
                        Next
' Reached after the year loop ends or from the company-count jump above; the summary runs in both
' cases.
ImportFinished:

                        ' Without any existing year folder the method ends here, and the progress
                        ' bars and labels stay as they were.
                        If Filefound = False Then
                            MsgBox("Database folder does not exists")
                            Exit Function
                        End If


                        ' Hides the per-company and per-table progress once all years are done.
                        PBCompany.Visible = False
                        PBTable.Visible = False
                        lblCompany.Visible = False
                        Lbltable.Visible = False
                        PBYear.Minimum = 0
                        PBYear.Value = 0

                        ' Shown whenever the loops finish, even if statements failed; failures
                        ' only show through Glb_ErrorList below.
                        MsgBox("Database Import Successfully")

                        ' Glb_ErrorList is only read here; when it holds text it is written to
                        ' LogImportErrorList.log and then shown.
                        If Glb_ErrorList.Trim <> "" Then

                            If Glb_ErrorList.Length > 0 Then
                                ' Append is False, so each import replaces the previous log file
                                ' rather than adding to it.
                                Dim sW As New StreamWriter(Glb_TDSPath & "\LogImportErrorList.log", False)
                                sW.Write(Glb_ErrorList)

                                sW.Close()
                                sW.Dispose()
                            End If

                            MsgBox("Error List :" & Environment.NewLine & Glb_ErrorList)
                        End If

                    End If
                End If
            Else
                ' Reached only when TDSMain.mdb is missing from the resolved folder.
                MsgBox("TDSMain.mdb does not exists")
                Exit Function

            End If

        Catch ex As Exception
            ' The context joins company name, table name and Totalrecord with no separator, e.g.
            ' table challan and count 2 give challan2, followed by the target database.
            CreateLog(ex.Message, Me.Name, "ImportFromSingleuser :" & strCompname & " - " & answer & Totalrecord & " , TDSComp : " & NewDataBaseComp)
            ' Any exception stops the whole import at the point reached; earlier years, companies
            ' and tables stay imported.
            MsgBox("Database Import not completed" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Web-e-TDS")
        End Try

    End Function


End Class
