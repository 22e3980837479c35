' Copies company data from single-user Access files into the multi-user database, and handles the
' form's setup, path picking and select-all toggles. ImportFromSingleuser first opens TDSMain.mdb
' under Glb_TDSPath. It reads that file's company list and compares it with the non-deleted
' companies already in the multi-user mstCompany. It then walks the years from the chosen start
' year back five years. For each company whose Comp file exists in that year's folder and has no
' match yet, it turns every table into INSERT statements and runs them as one batch. GetDataset,
' and the schema calls, read through the shared pvt_conn, so Connect must succeed first.
Imports System.IO
Imports WebControlCS

Partial Public Class Import_Single_user
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in three levels: years, then companies, then tables. Each level has its own progress
    ''' bar. An exception at any point ends the whole run in the Catch, so companies and years after
    ''' the failing one are not processed.
    ''' </summary>
    Private Function ImportFromSingleuser()
        Dim IsFileFound As Boolean = False
        Dim TableName As String
        Dim companyName As String

        Try
            ' Nothing is opened or changed until a financial year is chosen.
            If Cmb_Finyear.Text = "" Then
                MsgBox("Select Financial year")
                Exit Function
            End If

            ' A Glb_TDSPath that names a file is cut back to its folder, for example
            ' C:\TDS\Web-e-TDS.exe becomes C:\TDS. A folder is left as it is.
            If File.Exists(Glb_TDSPath) Then Glb_TDSPath = Path.GetDirectoryName(Glb_TDSPath)
            If File.Exists(Glb_TDSPath & "\TDSMain.mdb") = True Then
                If Connect(Glb_TDSPath & "\TDSMain.mdb") Then
                    Dim dsMainMultiUser As New DataSet
                    Dim dsMainSingleUser As New DataSet
                    Dim dsFinan_year As New DataSet
                    ' The start year is the first four characters of the combo text. For example,
                    ' 2024-2025 gives intSelectyear 2024 and intfinYear 2019, so the year loop
                    ' runs six times, from 2024 down to 2019. Unlike the label set in
                    ' Cmb_Finyear_SelectedIndexChanged, this lower bound is not clamped at 2020.
                    Dim intSelectyear As Integer = Val(Microsoft.VisualBasic.Left(Cmb_Finyear.Text, 4))
                    Dim intfinYear As Integer = intSelectyear - 5
                    Dim dtSchemaTableSingle As DataTable
                    Dim dsForDispalyname As DataSet
                    dtSchemaTableSingle = pvt_conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
                    ' The company list comes from TDSMain.mdb through pvt_conn. dsMainSingleUser
                    ' holds the multi-user companies, from intfinYear onward, that are not marked
                    ' deleted. It is used only to spot companies that already exist.
                    dsMainMultiUser = GetDataset("Select  * From mstCompany order by ID")
                    dsMainSingleUser = GetDataset_Multiuser("Select  * From mstCompany where FinancialYear >= " & intfinYear & " and IsCompDel = 0 order by ID,FinancialYear", "mstCompany", "TDSMain")
                    PBYear.Visible = True
                    PBYear.Enabled = True
                    PBCompany.Visible = False
                    PBTable.Visible = False
                    lblCompany.Visible = False
                    Lbltable.Visible = False
                    lbl_Table.Visible = True

                    PBYear.Minimum = 0
                    ' Six steps match the six years walked by the loop below.
                    PBYear.Maximum = 6
                    PBYear.Value = 0

                    ' When TDSMain.mdb lists no companies, the function ends with no message at
                    ' all.
                    If dsMainMultiUser.Tables(0).Rows.Count > 0 Then
                        PBCompany.Visible = True
                        PBCompany.Enabled = True
                        PBCompany.Minimum = 0
                        ' PBCompany is reset to 0 for each year. It advances only for companies
                        ' whose Comp file exists, so it may not reach Maximum.
                        PBCompany.Maximum = dsMainMultiUser.Tables(0).Rows.Count
                        For y = intSelectyear To intfinYear Step -1

                            PBYear.Value = PBYear.Value + 1
                            PBCompany.Value = 0
                            For Each rowCompany As DataRow In dsMainMultiUser.Tables(0).Rows
                                Dim YearRange As String
                                ' The year folder name is built from y. For example, y = 2023
                                ' gives the folder <path>\2023-2024.
                                YearRange = y & "-" & y + 1
                                lbl_Table.Text = ""
                                lbl_Table.Visible = True
                                lbl_Table.Enabled = True
                                lbl_Table.Text = "Financial year : " & YearRange
                                ' DoEvents lets the labels and bars repaint during this long
                                ' synchronous loop.
                                Application.DoEvents()
                                ' IsFileFound records whether any year folder existed, for the
                                ' message after the loops.
                                If Directory.Exists(Glb_TDSPath & "\" & YearRange) Then
                                    IsFileFound = True
                                    ' A new batch is started for each company in each year, so
                                    ' statements never mix companies.
                                    Dim sqlarray As New ArrayList
                                    ' The Access file is named from Val of OrgCode. For example,
                                    ' OrgCode 7 gives Comp7.mdb.
                                    If File.Exists(Glb_TDSPath & "\" & YearRange & "\" & "Comp" & Val((rowCompany("OrgCode"))).ToString & ".mdb") Then
                                        lblCompany.Text = ""
                                        lblCompany.Visible = True
                                        lblCompany.Text = "Company Name - " & NullCheckString(rowCompany("DisplayName")).Trim
                                        companyName = NullCheckString(rowCompany("DisplayName")).Trim
                                        If companyName.ToUpper = "EXAMPLE HOLDINGS LTD" Then
                                            lblCompany.Visible = True
                                        End If
                                        PBCompany.Visible = True
                                        PBCompany.Enabled = True
                                        PBCompany.Value = PBCompany.Value + 1
                                        ' Companies are matched on display name, year and TAN.
                                        ' Only a company with no match is imported, so a company
                                        ' already present for that year is skipped. Apostrophes in
                                        ' the name are doubled to keep the DataTable filter valid.
                                        ' The TAN is inserted unescaped.
                                        If dsMainSingleUser.Tables(0).Select("DisplayName ='" & NullCheckString(rowCompany("DisplayName")).Trim.Replace("'", "''") & "' and FinancialYear = " & y & " and TANNo ='" & NullCheckString(rowCompany("TANNo")).Trim & "'").Length = 0 Then
                                            ' Opens the company file on pvt_connComp. The "TABLE"
                                            ' restriction then lists only user tables.
                                            issuceed = ConnectTDScomp(Glb_TDSPath & "\" & YearRange & "\" & "Comp" & Val((rowCompany("OrgCode"))) & ".mdb")
                                            dtSchemaTableSingle = pvt_connComp.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables,
                                                New Object() {Nothing, Nothing, Nothing, "TABLE"})
                                            PBTable.Visible = True
                                            PBTable.Enabled = True
                                            PBTable.Minimum = 0
                                            PBTable.Value = 0
                                            PBTable.Maximum = dtSchemaTableSingle.Rows.Count
                                            For Each rowTables As DataRow In dtSchemaTableSingle.Rows
                                                PBTable.Value = PBTable.Value + 1
                                                ' The whole Access table is loaded into memory
                                                ' before its rows are turned into SQL.
                                                dsForDispalyname = GetDataset_Singleuser("Select  * From " & rowTables("TABLE_NAME"), rowTables("TABLE_NAME"))
                                                ' Tables that return no rows are skipped entirely.
                                                If dsForDispalyname.Tables.Count > 0 AndAlso dsForDispalyname.Tables(0).Rows.Count > 0 Then
                                                    ' These named tables are never copied. The check
                                                    ' ignores case and surrounding spaces.
                                                    If rowTables("TABLE_NAME").trim().ToString().ToLower <> "individual".ToLower And
                                                    rowTables("TABLE_NAME").trim().ToString().ToLower <> "statecode".ToLower And
                                                    rowTables("TABLE_NAME").trim().ToString().ToLower <> "individual1".ToLower And
                                                    rowTables("TABLE_NAME").trim().ToString().ToLower <> "individual2".ToLower And
                                                    rowTables("TABLE_NAME").trim().ToString().ToLower <> "Report26Deductee".ToLower And
                                                    rowTables("TABLE_NAME").trim().ToString().ToLower <> "Report26Challan".ToLower And
                                                    rowTables("TABLE_NAME").trim().ToString().ToLower <> "Report24Salary".ToLower And rowTables("TABLE_NAME").trim().ToString().ToLower <> "Report24Perq".ToLower Then
                                                        Lbltable.Visible = True
                                                        Lbltable.Text = "Table Name - " & rowTables("TABLE_NAME").trim
                                                        Application.DoEvents()
                                                        ' TableName is kept so the Catch log can name the
                                                        ' table being read when an error occurs.
                                                        TableName = rowTables("TABLE_NAME")
                                                        ' For sectiondetail, only rows whose PartyId is
                                                        ' above 0 are copied. Val turns blank or non-numeric
                                                        ' text into 0, so such rows are dropped.
                                                        If rowTables("TABLE_NAME").trim().ToString().ToLower = "sectiondetail".ToLower Then
                                                            For Each row1 As DataRow In dsForDispalyname.Tables(0).Rows
                                                                Dim InsertSQL As String = ""
                                                                Dim InsertValueSQL As String = ""
                                                                Dim FieldSplit As String = ""
                                                                If Val(NullCheckString(row1("PartyId"))) > 0 Then

                                                                    ' Each source row becomes its own INSERT, listing
                                                                    ' every column by its Access name.
                                                                    InsertSQL = "Insert into " & rowTables("TABLE_NAME") & "("
                                                                    For i = 0 To dsForDispalyname.Tables(0).Columns.Count - 1
                                                                        FieldSplit = FieldSplit & dsForDispalyname.Tables(0).Columns(i).ColumnName & ","
                                                                        Dim datatype As String = getDSColumnType(dsForDispalyname.Tables(0).Columns(i).DataType)
                                                                        ' A value counts as blank only when NullCheckString
                                                                        ' returns exactly one space. A blank datetime is
                                                                        ' written as an unquoted 0. Any other blank value
                                                                        ' becomes getDSDataType's default, wrapped in the
                                                                        ' quote string from getDSColumnType.
                                                                        If NullCheckString(row1(i)) = " " And dsForDispalyname.Tables(0).Columns(i).DataType.Name.ToString.ToLower = "datetime" Then
                                                                            InsertValueSQL = InsertValueSQL & " 0, "
                                                                        ElseIf NullCheckString(row1(i)) = " " Then
                                                                            InsertValueSQL = InsertValueSQL & datatype & getDSDataType(dsForDispalyname.Tables(0).Columns(i).DataType) & datatype & " , "
                                                                        ElseIf dsForDispalyname.Tables(0).Columns(i).DataType.Name.ToString.ToLower = "datetime" Then
                                                                            InsertValueSQL = InsertValueSQL & StrDateFormtQuery(NullCheckString(row1(i))) & " , "
                                                                        Else
                                                                            ' Single quotes are doubled so the value stays
                                                                            ' inside its SQL literal.
                                                                            InsertValueSQL = InsertValueSQL & datatype & NullCheckString(row1(i)).Replace("'", "''") & datatype & " , "
                                                                        End If
                                                                    Next

                                                                    If FieldSplit.Length > 0 Then
                                                                        ' Cuts the trailing comma from both lists. Columns
                                                                        ' "A,B," become "A,B)Values(". Values "'x' , 1 , "
                                                                        ' (10 characters, 9 after Trim) are cut to 8
                                                                        ' characters and closed, giving "'x' , 1 )". The
                                                                        ' full statement is then Insert into
                                                                        ' T(A,B)Values('x' , 1 ).
                                                                        FieldSplit = Microsoft.VisualBasic.Left(FieldSplit, Len(FieldSplit) - 1) & ")Values("
                                                                        InsertValueSQL = Microsoft.VisualBasic.Left(InsertValueSQL, Len(InsertValueSQL.Trim) - 1) & ")"
                                                                    End If

                                                                    InsertSQL = InsertSQL & FieldSplit & InsertValueSQL
                                                                    sqlarray.Add(InsertSQL)
                                                                End If
                                                            Next

                                                        Else
                                                            ' All other tables copy every row, using the same
                                                            ' value rules as sectiondetail.
                                                            For Each row1 As DataRow In dsForDispalyname.Tables(0).Rows
                                                                Dim InsertSQL As String = ""
                                                                Dim InsertValueSQL As String = ""
                                                                Dim FieldSplit As String = ""
                                                                InsertSQL = "Insert into " & rowTables("TABLE_NAME") & "("
                                                                For i = 0 To dsForDispalyname.Tables(0).Columns.Count - 1
                                                                    FieldSplit = FieldSplit & dsForDispalyname.Tables(0).Columns(i).ColumnName & ","
                                                                    Dim datatype As String = getDSColumnType(dsForDispalyname.Tables(0).Columns(i).DataType)
                                                                    If NullCheckString(row1(i)) = " " And dsForDispalyname.Tables(0).Columns(i).DataType.Name.ToString.ToLower = "datetime" Then
                                                                        InsertValueSQL = InsertValueSQL & " 0, "
                                                                    ElseIf NullCheckString(row1(i)) = " " Then
                                                                        InsertValueSQL = InsertValueSQL & datatype & getDSDataType(dsForDispalyname.Tables(0).Columns(i).DataType) & datatype & " , "
                                                                    ElseIf dsForDispalyname.Tables(0).Columns(i).DataType.Name.ToString.ToLower = "datetime" Then
                                                                        InsertValueSQL = InsertValueSQL & StrDateFormtQuery(NullCheckString(row1(i))) & " , "
                                                                    Else
                                                                        InsertValueSQL = InsertValueSQL & datatype & NullCheckString(row1(i)).Replace("'", "''") & datatype & " , "
                                                                    End If
                                                                Next
                                                                If FieldSplit.Length > 0 Then
                                                                    FieldSplit = Microsoft.VisualBasic.Left(FieldSplit, Len(FieldSplit) - 1) & ")Values("
                                                                    InsertValueSQL = Microsoft.VisualBasic.Left(InsertValueSQL, Len(InsertValueSQL.Trim) - 1) & ")"
                                                                End If
                                                                InsertSQL = InsertSQL & FieldSplit & InsertValueSQL
                                                                sqlarray.Add(InsertSQL)
                                                            Next
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            ' All of the company's statements for this year run as
                                            ' one batch against NewDataBaseComp, with y as the
                                            ' year. NewDataBaseComp is not assigned here, so its
                                            ' current value picks the target. issuceed is not
                                            ' checked.
                                            If sqlarray.Count > 0 Then
                                                issuceed = ExecuteNonQueryTDS_MultipleNew(sqlarray, y, NewDataBaseComp)
                                                sqlarray.Clear()
                                            End If

                                        End If
                                    End If
                                End If
                            Next
                        Next
                        ' Reached only after all years and companies have been walked. It reports
                        ' only when no year folder existed at all.
                        If IsFileFound = False Then
                            MsgBox("Database folder does not exists")
                            Exit Function
                        End If
                        PBCompany.Visible = False
                        PBTable.Visible = False
                        lblCompany.Visible = False
                        Lbltable.Visible = False
                        PBYear.Minimum = 0
                        PBYear.Value = 0
                        ' Shown whenever the loops finish, whatever the batch results were.
                        MsgBox("Database Import Successfully")
                    End If
                End If
            Else
                MsgBox("TDSMain.mdb does not exists")
            End If
        Catch ex As Exception
            ' The log gives the last company and table reached, to show where the run stopped.
            CreateLog(ex.Message, Me.Name,
                               "ImportFromSingleuser :" & companyName & " - " & TableName)
            MsgBox("Database Import failed : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Walks the tables of the database open on pvt_conn. PBYear advances once for each user table
    ''' whose name does not start with MSys.
    ''' </summary>
    Private Sub ImportData(ByVal NewCompId As String)
        Dim ds As DataSet = New DataSet
        Dim TableName As String = ""
        Dim i As Integer

        Dim dtSchemaTable As DataTable = pvt_conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables,
                                              New Object() {Nothing, Nothing, Nothing, Nothing})

        PBYear.Minimum = 0
        PBYear.Maximum = dtSchemaTable.Rows.Count

        lbl_Table.Visible = True
        PBYear.Visible = True
        PBYear.Value = 0

        For i = 0 To dtSchemaTable.Rows.Count - 1
            ' System and linked entries are filtered out by their TABLE_TYPE.
            If dtSchemaTable.Rows(i).Item("TABLE_TYPE").ToString = "TABLE" Then
                TableName = dtSchemaTable.Rows(i).Item("TABLE_NAME").ToString
                If TableName = "TaxDeductedext" Then
                    TableName = "TaxDeductedext"
                End If
                If Microsoft.VisualBasic.Left(TableName, 4) <> "MSys" Then
                    PBYear.Value = PBYear.Value + 1
                    If Trim(UCase(TableName)) <> UCase("Report26Deductee") And
                                Trim(UCase(TableName)) <> UCase("Report24Salary") And
                                Trim(UCase(TableName)) <> UCase("Report26Challan") Then
                    End If

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the text on pvt_conn and returns the filled DataSet. It replaces the shared pvt_cmd and
    ''' pvt_da each time, so a connection must already be open.
    ''' </summary>
    Private Function GetDataset(ByVal txt As String) As DataSet
        Dim ds As New DataSet
        pvt_cmd = New OleDb.OleDbCommand()
        pvt_cmd.Connection = pvt_conn
        pvt_cmd.CommandText = txt
        pvt_cmd.CommandType = CommandType.Text
        pvt_da = New OleDb.OleDbDataAdapter(pvt_cmd)
        pvt_da.Fill(ds)
        Return ds
    End Function

    Private Function getSelectedCompanyName() As String
    End Function

    Private Sub cmdImportAllCompany_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        MsgBox("Data Imported successfully")
    End Sub

    Private Function checkidinTDSMain(ByRef orgid As Double, ByRef orgname As String, ByRef ImportOfYear As String) As Double
    End Function


    Private Function ImportDatabase(ByRef id As Double, ByRef ImportOfYear As String, ByVal CompId As String) As Boolean
        pvt_conn = Nothing
        Dim DatabaseFile As String

        If Connect(DatabaseFile) Then
            ImportData(CompId)
        End If
    End Function


    Private Sub insertcompinmain(ByVal id As Double, ByRef ImportOfYear As String)

    End Sub

    Private Sub InsertCompanyMainExt(ByVal id As Double, ByVal OrgCode As Double)

    End Sub

    Private Function getdisplayname(ByRef dis As String, ByRef ImportOfYear As String) As String
    End Function

    ''' <summary>
    ''' Hides the detail bars and labels until an import shows them. It also fills the year list,
    ''' newest first.
    ''' </summary>
    Private Sub Import_Single_user_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Theme.ApplyTheme(Me, CType(MyTheme, ThemeType))
        formcolor(Me)
        Label2.Visible = False
        PBCompany.Visible = False
        PBTable.Visible = False
        lblCompany.Visible = False
        Lbltable.Visible = False

        ' The port read from the startup folder is replaced by txtPortno whenever that box is not
        ' empty.
        Glb_Portno = Getportno(Application.StartupPath)
        If Not txtPortno.Text = "" Then
            Glb_Portno = txtPortno.Text
        End If

        Cmb_Finyear.Items.Add("2025-2026")
        Cmb_Finyear.Items.Add("2024-2025")
        Cmb_Finyear.Items.Add("2023-2024")
        Cmb_Finyear.Items.Add("2022-2023")
        Cmb_Finyear.Items.Add("2021-2022")
        Cmb_Finyear.Items.Add("2020-2021")
        ' Deletes the previous run's log, so each session starts a new log.
        If File.Exists(My.Application.Info.DirectoryPath & "\LogImportTDS.log") = True Then
            File.Delete(My.Application.Info.DirectoryPath & "\LogImportTDS.log")
        End If
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, not just this form.
    ''' </summary>
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        End
    End Sub

    Private Sub Cmb_Finyear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Finyear.SelectedIndexChanged
        ' The label shows the oldest year that will be included, never earlier than 2020. For
        ' example, 2024-2025 gives 2019, which is raised to 2020, so the label reads 2020-2021.
        Dim frominitialfinyear As Integer = CInt(Val(Microsoft.VisualBasic.Left(Cmb_Finyear.Text, 4))) - 5
        If frominitialfinyear < 2020 Then frominitialfinyear = 2020
        Label2.Visible = True
        Label2.Text = "Upto Finanacial Year : " & frominitialfinyear & "-" & frominitialfinyear + 1

    End Sub

    Private Sub btnTDSPath_Click(sender As Object, e As EventArgs) Handles btnTDSPath.Click

        Try
            ' Cancelling leaves Glb_TDSPath unchanged.
            If TDSPathDrive.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            If TDSPathDrive.FileName = "" Then
                MsgBox("Please select TDS Path")
            Else
                ' Glb_TDSPath holds the chosen file path. The import functions later cut it back
                ' to its folder.
                Glb_TDSPath = TDSPathDrive.FileName.ToString
                Label3.Text = "Web-e-Tds Path : " & Glb_TDSPath
                Label3.Visible = True
            End If

            ' TDSMain.mdb is expected beside the chosen file. The company list is loaded only when
            ' that connection succeeds.
            If Connect(Path.GetDirectoryName(Glb_TDSPath) & "\TDSMain.mdb") Then
                getCompanyname()

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub chkSelectYear_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectYear.CheckedChanged
        Dim i As Integer
        ' Ticks or unticks every year to match the check box, then relabels the box to show the
        ' other action.
        If chkSelectYear.Checked = True Then
            For i = 0 To lvwBackupyear.Items.Count - 1
                lvwBackupyear.Items(i).Checked = True
            Next
            chkSelectYear.Text = "UnSelect All Year"
        Else
            For i = 0 To lvwBackupyear.Items.Count - 1
                lvwBackupyear.Items(i).Checked = False
            Next
            chkSelectYear.Text = "Select All Year"
        End If
    End Sub




    Private Sub ChkCompany_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCompany.CheckedChanged
        Dim i As Integer
        ' The toggle is driven by the button's own text, not its Checked state. Any text other
        ' than these two does nothing.
        If ChkCompany.Text = "Select All Company" Then
            For i = 0 To ltv_Company.Items.Count - 1
                ltv_Company.Items(i).Checked = True
            Next
            ChkCompany.Text = "UnSelect All Company"
        ElseIf ChkCompany.Text = "UnSelect All Company" Then
            For i = 0 To ltv_Company.Items.Count - 1
                ltv_Company.Items(i).Checked = False
            Next
            ChkCompany.Text = "Select All Company"
        End If
    End Sub

End Class
