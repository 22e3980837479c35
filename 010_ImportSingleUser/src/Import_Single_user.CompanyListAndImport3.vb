' Fills the company and financial-year lists on the single-user import form, and copies company
' data from per-year single-user Access databases into the multi-user database. getCompanyname
' reads mstCompany from the single-user main database to populate two list views.
' ImportFromSingleuser3 walks back six financial years from the year picked in Cmb_Finyear and
' opens each company's Comp file in that year's folder. It turns every non-empty table into one
' multi-row INSERT and hands each company-year's statements to ExecuteNonQueryTDS_MultipleNew as
' one batch. Companies already listed in the multi-user mstCompany for that year are skipped.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft
Imports System.Drawing.Color
Imports Microsoft.Win32
Imports MySql.Data.MySqlClient
Imports System.ServiceProcess

Partial Public Class Import_Single_user
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the company list view from mstCompany, then builds the financial-year list from 2010
    ''' up to the year in FYearFrom.
    ''' </summary>
    Private Sub getCompanyname()
        Dim strSQLTDS As String
        Dim dsTDS As New DataSet
        strSQLTDS = "Select id,OrgCode,OrgName,DisplayName,TANNo,PANNo From mstCompany order by OrgName"
        ' Column order in this query matters: the loop below reads DisplayName, TANNo and PANNo by
        ' position 3, 4 and 5, not by name.
        dsTDS = GetDataset(strSQLTDS)

        DS_Singleuser = New DataSet
        ' Keeps every column of mstCompany, ordered by ID, in the form-level DS_Singleuser; this
        ' method itself only fills the list view from dsTDS.
        DS_Singleuser = GetDataset("Select  * From mstCompany order by ID")

        Dim strwhere As String
        Dim itmz As ListViewItem
        Dim dr_Company As DataRow
        For Each dr_Company In dsTDS.Tables(0).Rows    'Company
            itmz = ltv_Company.Items.Add(dr_Company.Item("OrgName"))
            itmz.SubItems.Add(dr_Company.Item("OrgCode"))
            ' A DBNull cell is shown as a single space, so every item gets the same number of
            ' subitems and the list columns stay aligned.
            itmz.SubItems.Add(IIf(IsDBNull(dr_Company(3)) = True, " ", dr_Company(3)))
            itmz.SubItems.Add(IIf(IsDBNull(dr_Company(4)) = True, " ", dr_Company(4)))
            itmz.SubItems.Add(IIf(IsDBNull(dr_Company(5)) = True, " ", dr_Company(5)))
        Next

        Dim itmYear As ListViewItem
        Try
            ' A FYearFrom shorter than 10 characters is treated as unset and replaced with 1 April
            ' 2025, so the year list then ends at 2025-2026.
            If Len(FYearFrom) < 10 Then
                FYearFrom = "1/Apr/" & Val("2025")
            End If

            ' Each year A becomes the label A-(A+1), because + binds tighter than &; for a
            ' FYearFrom in 2012 the items are 2010-2011, 2011-2012 and 2012-2013.
            For A As Integer = 2010 To Year(FYearFrom)
                itmYear = lvwBackupyear.Items.Add(A & "-" & A + 1)
            Next
            ' Only the last item added, the latest year, is checked. If the year is before 2010 or
            ' FYearFrom cannot be read as a date, no item exists, and the empty Catch leaves the
            ' year list empty.
            itmYear.Checked = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Imports the single-user company databases for the chosen year and the five years before it.
    ''' The caller only needs to set Cmb_Finyear and Glb_TDSPath; all progress and results are shown
    ''' on the form and in message boxes.
    ''' </summary>
    Private Function ImportFromSingleuser3()
        Dim strSQl As String = ""
        Dim strsqlRow As String

        Dim tblName As String
        Dim starttimeYear As String
        Dim DataBaseCompName As String
        Try
            ' Without a financial year there is no start year to count back from, so the import
            ' stops here.
            If Cmb_Finyear.Text = "" Then
                MsgBox("Select Financial year")
                Exit Function
            End If

            ' End terminates the whole application, not just this function, when the database path
            ' check fails.
            If CheckMySqlPathDrive() = False Then
                MsgBox(" MYSQL is not Configure" & vbNewLine & "Please contact to vendor ", MsgBoxStyle.Critical, "Web-e-TDS")
                End
            End If


            ' Glb_TDSPath may hold a file path; it is reduced to its folder so that every later
            ' path is built as folder plus backslash plus name.
            If File.Exists(Glb_TDSPath) Then Glb_TDSPath = Path.GetDirectoryName(Glb_TDSPath)
            If File.Exists(Glb_TDSPath & "\TDSMain.mdb") = True Then
                If Connect(Glb_TDSPath & "\TDSMain.mdb") = True Then

                    Dim ds_Company As New DataSet
                    Dim ds_Importcomp As New DataSet
                    Dim ds_SingleuserTable As New DataSet

                    ' For a selection such as 2024-2025, the first four characters give intyear
                    ' 2024 and intyear2 2019, so six years are processed, 2024 down to 2019.
                    Dim intyear As Integer = Val(Microsoft.VisualBasic.Left(Cmb_Finyear.Text, 4))
                    Dim intyear2 As Integer = intyear - 5
                    Dim tblSchemaSingleUser As DataTable

                    Dim tblschemaTDSMain As DataTable = pvt_conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})

                    Dim ColumnDataType As String
                    Dim k As Integer
                    Dim i As Integer
                    Dim Strsql2 As String
                    Dim Strsql3 As String
                    Dim compExists As Boolean = False
                    Dim allSucceeded As Boolean = True
                    ds_Company = GetDataset("Select  * From mstCompany order by ID")
                    ' Companies that already exist in the multi-user mstCompany from intyear2
                    ' onward and are not marked deleted; this set acts as the skip list further
                    ' down.
                    ds_Importcomp = GetDataset_Multiuser("Select  * From mstCompany where FinancialYear >= " & intyear2 & " and IsCompDel = 0 order by ID,FinancialYear", "mstCompany", "TDSMain")

                    PBYear.Visible = True
                    PBYear.Enabled = True
                    PBCompany.Visible = False
                    PBTable.Visible = False
                    lblCompany.Visible = False
                    Lbltable.Visible = False
                    lbl_Table.Visible = True

                    PBYear.Minimum = 0
                    ' A maximum of 6 matches the six passes of the year loop from intyear down to
                    ' intyear - 5; changing that offset needs the same change here.
                    PBYear.Maximum = 6
                    PBYear.Value = 0

                    Dim directoryDeleted As Boolean = False
                    Dim csvText As New System.Text.StringBuilder()
                    ' With no companies in the single-user mstCompany, nothing is imported and the
                    ' function ends without any message.
                    If ds_Company.Tables(0).Rows.Count > 0 Then
                        PBCompany.Visible = True
                        PBCompany.Enabled = True

                        PBCompany.Minimum = 0
                        ' The company bar is reset for each year and advances only for companies
                        ' whose Comp file exists, so it may not reach its maximum.
                        PBCompany.Maximum = ds_Company.Tables(0).Rows.Count
                        ' Years are processed newest first.
                        For k = intyear To intyear2 Step -1

                            PBYear.Value = PBYear.Value + 1
                            PBCompany.Value = 0

                            For Each drCompImport As DataRow In ds_Company.Tables(0).Rows
                                ' The year label, such as 2024-2025, is also the name of the
                                ' sub-folder that holds that year's company databases.
                                starttimeYear = k & "-" & k + 1
                                lbl_Table.Text = ""
                                lbl_Table.Visible = True
                                lbl_Table.Enabled = True
                                lbl_Table.Text = "Financial year : " & starttimeYear

                                ' DoEvents lets the labels and progress bars repaint during the
                                ' long loop; it also lets the form handle other input while the
                                ' import runs.
                                Application.DoEvents()

                                ' A missing year folder is skipped without a message; compExists
                                ' records that at least one year folder was found.
                                If Directory.Exists(Glb_TDSPath & "\" & starttimeYear) = True Then
                                    directoryDeleted = True

                                    ' A fresh list for each company and year, so every batch sent
                                    ' later holds the statements of exactly one company-year.
                                    Dim arrCompDefault As New ArrayList
                                    compExists = True

                                    ' Val drops leading zeros from OrgCode, so a code of 007 looks
                                    ' for Comp7.mdb.
                                    If File.Exists(Glb_TDSPath & "\" & starttimeYear & "\Comp" & Val(drCompImport.Item("OrgCode")).ToString & ".mdb") = True Then

                                        lblCompany.Text = ""
                                        lblCompany.Visible = True
                                        lblCompany.Text = "Company Name - " & NullCheckString(drCompImport.Item("DisplayName")).Trim
                                        DataBaseCompName = NullCheckString(drCompImport.Item("DisplayName")).Trim
                                        PBCompany.Visible = True
                                        PBCompany.Enabled = True
                                        PBCompany.Value = PBCompany.Value + 1
                                        ' Single quotes in the name and TAN are doubled because
                                        ' they sit inside quoted literals of a DataTable.Select
                                        ' filter. A match on display name, year and TAN means the
                                        ' company-year is already in the multi-user store, and its
                                        ' tables are not read.
                                        If ds_Importcomp.Tables(0).Select("DisplayName ='" & NullCheckString(drCompImport.Item("DisplayName")).Trim.Replace("'", "''") & "' and FinancialYear = " & k & " and TANNo ='" & NullCheckString(drCompImport.Item("TANNo")).Trim.Replace("'", "''") & "'").Length = 0 Then
                                            issuceed = ConnectTDScomp(Glb_TDSPath & "\" & starttimeYear & "\Comp" & Val(drCompImport.Item("OrgCode")) & ".mdb")
                                            ' The TABLE restriction limits the list to user
                                            ' tables, so views and system tables are not copied.
                                            tblSchemaSingleUser = pvt_connComp.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                                            PBTable.Visible = True
                                            PBTable.Enabled = True
                                            PBTable.Minimum = 0
                                            PBTable.Value = 0
                                            PBTable.Maximum = tblSchemaSingleUser.Rows.Count

                                            For Each drTable As DataRow In tblSchemaSingleUser.Rows

                                                PBTable.Value = PBTable.Value + 1

                                                ' Every row of the table is read into memory before
                                                ' any statement is built.
                                                ds_SingleuserTable = GetDataset_Singleuser("Select  * From " & drTable.Item("TABLE_NAME"), drTable.Item("TABLE_NAME"))

                                                If ds_SingleuserTable.Tables.Count > 0 Then

                                                    If ds_SingleuserTable.Tables(0).Rows.Count > 0 Then

                                                        ' These eight tables are never copied; names are
                                                        ' compared after trimming and lower-casing, so their
                                                        ' case in the database does not matter.
                                                        If drTable.Item("TABLE_NAME").trim.ToString.ToLower <> "individual".ToLower And drTable.Item("TABLE_NAME").trim.ToString.ToLower <> "statecode".ToLower And drTable.Item("TABLE_NAME").trim.ToString.ToLower <> "individual1".ToLower And drTable.Item("TABLE_NAME").trim.ToString.ToLower <> "individual2".ToLower And drTable.Item("TABLE_NAME").trim.ToString.ToLower <> "Report26Deductee".ToLower And drTable.Item("TABLE_NAME").trim.ToString.ToLower <> "Report26Challan".ToLower And drTable.Item("TABLE_NAME").trim.ToString.ToLower <> "Report24Salary".ToLower And drTable.Item("TABLE_NAME").trim.ToString.ToLower <> "Report24Perq".ToLower Then

                                                            Lbltable.Visible = True
                                                            Lbltable.Text = "Table Name - " & drTable.Item("TABLE_NAME").trim

                                                            Application.DoEvents()
                                                            Dim sStr As String = ""
                                                            Dim delimiter As String = ","

                                                            ' tblName is kept so that the Catch block can log
                                                            ' which table was being processed.
                                                            tblName = drTable.Item("TABLE_NAME")


                                                            ' sectiondetail differs from the other tables in one
                                                            ' way: only rows with a positive PartyId are copied.
                                                            If drTable.Item("TABLE_NAME").trim.ToString.ToLower = "sectiondetail".ToLower Then
                                                                Strsql2 = ""
                                                                Strsql3 = ""
                                                                For Each dr_Singleuser As DataRow In ds_SingleuserTable.Tables(0).Rows
                                                                    strsqlRow = ""

                                                                    ' A blank, zero or non-numeric PartyId gives Val of
                                                                    ' 0, so that row is left out.
                                                                    If Val(NullCheckString(dr_Singleuser.Item("PartyId"))) > 0 Then

                                                                        Strsql3 = ""
                                                                        ' The statement head and column list are rebuilt for
                                                                        ' each qualifying row; they come out identical each
                                                                        ' time, so only the last copy is used.
                                                                        Strsql2 = "Insert into " & drTable.Item("TABLE_NAME") & "("

                                                                        For i = 0 To ds_SingleuserTable.Tables(0).Columns.Count - 1

                                                                            Strsql3 = Strsql3 & ds_SingleuserTable.Tables(0).Columns(i).ColumnName & ","

                                                                            ColumnDataType = getDSColumnType(ds_SingleuserTable.Tables(0).Columns(i).DataType)
                                                                            ' Value rules: a blank datetime becomes 0, and
                                                                            ' another blank becomes the type's default literal.
                                                                            ' A datetime goes through StrDateFormtQuery, and
                                                                            ' anything else is escaped and wrapped in the
                                                                            ' delimiter that getDSColumnType returns for the
                                                                            ' column type.
                                                                            If NullCheckString(dr_Singleuser.Item(i)) = " " And ds_SingleuserTable.Tables(0).Columns(i).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                strsqlRow = strsqlRow & " 0, "
                                                                            ElseIf NullCheckString(dr_Singleuser.Item(i)) = " " Then
                                                                                strsqlRow = strsqlRow & ColumnDataType & getDSDataType(ds_SingleuserTable.Tables(0).Columns(i).DataType) & ColumnDataType & " , "
                                                                            ElseIf ds_SingleuserTable.Tables(0).Columns(i).DataType.Name.ToString.ToLower = "datetime" Then
                                                                                strsqlRow = strsqlRow & StrDateFormtQuery(NullCheckString(dr_Singleuser.Item(i))) & " , "
                                                                                sStr = sStr + NullCheckString(dr_Singleuser.Item(i)).ToString() + delimiter
                                                                            Else
                                                                                sStr = sStr + ColumnDataType + NullCheckString(dr_Singleuser.Item(i)).ToString() + ColumnDataType + delimiter
                                                                                ' EscapeString keeps a quote or backslash inside a
                                                                                ' value from ending the literal early.
                                                                                strsqlRow = strsqlRow & ColumnDataType & MySqlHelper.EscapeString(NullCheckString(dr_Singleuser.Item(i)).ToString()) & ColumnDataType & " , "
                                                                            End If

                                                                        Next

                                                                        If Strsql3.Length > 0 Then

                                                                            Strsql3 = Microsoft.VisualBasic.Left(Strsql3, Len(Strsql3) - 1) & ")Values"
                                                                            ' Each value ends in a comma with spaces around it.
                                                                            ' Trimming and then cutting one more character
                                                                            ' removes the final comma and space, so 'a' , 'b' ,
                                                                            ' becomes ('a' , 'b' ), with a comma left for
                                                                            ' joining rows.
                                                                            strsqlRow = "(" & Microsoft.VisualBasic.Left(strsqlRow, Len(strsqlRow.Trim) - 1) & "),"
                                                                        End If

                                                                        strSQl = strSQl & strsqlRow
                                                                    End If

                                                                Next
                                                                csvText.AppendLine(sStr)
                                                                If strSQl.Length > 0 Then
                                                                    ' The joined rows end in a comma with no trailing
                                                                    ' space, so this removes exactly that last comma.
                                                                    strSQl = Microsoft.VisualBasic.Left(strSQl, Len(strSQl.Trim) - 1)

                                                                End If

                                                                ' The result has the form Insert into
                                                                ' sectiondetail(col1,col2)Values(v1,v2),(v3,v4), one
                                                                ' statement for all qualifying rows.
                                                                Strsql2 = Strsql2 & Strsql3 & strSQl

                                                                ' If no row had a positive PartyId, all three parts
                                                                ' are empty and nothing is queued for this table.
                                                                If Strsql2.Length > 0 Then arrCompDefault.Add(Strsql2)
                                                                strSQl = ""
                                                            Else
                                                                ' Every other table copies all of its rows with the
                                                                ' same value rules as sectiondetail.
                                                                For Each dr_Singleuser As DataRow In ds_SingleuserTable.Tables(0).Rows
                                                                    Strsql2 = ""
                                                                    strsqlRow = ""
                                                                    Strsql3 = ""
                                                                    Strsql2 = "Insert into " & drTable.Item("TABLE_NAME") & "("
                                                                    For i = 0 To ds_SingleuserTable.Tables(0).Columns.Count - 1

                                                                        Strsql3 = Strsql3 & ds_SingleuserTable.Tables(0).Columns(i).ColumnName & ","

                                                                        ColumnDataType = getDSColumnType(ds_SingleuserTable.Tables(0).Columns(i).DataType)
                                                                        If NullCheckString(dr_Singleuser.Item(i)) = " " And ds_SingleuserTable.Tables(0).Columns(i).DataType.Name.ToString.ToLower = "datetime" Then
                                                                            strsqlRow = strsqlRow & " 0, "
                                                                        ElseIf NullCheckString(dr_Singleuser.Item(i)) = " " Then
                                                                            strsqlRow = strsqlRow & ColumnDataType & getDSDataType(ds_SingleuserTable.Tables(0).Columns(i).DataType) & ColumnDataType & " , "
                                                                        ElseIf ds_SingleuserTable.Tables(0).Columns(i).DataType.Name.ToString.ToLower = "datetime" Then
                                                                            strsqlRow = strsqlRow & StrDateFormtQuery(NullCheckString(dr_Singleuser.Item(i))) & " , "
                                                                            sStr = sStr + NullCheckString(dr_Singleuser.Item(i)).ToString() + delimiter
                                                                        Else
                                                                            sStr = sStr + ColumnDataType + NullCheckString(dr_Singleuser.Item(i)).ToString() + ColumnDataType + delimiter
                                                                            strsqlRow = strsqlRow & ColumnDataType & MySqlHelper.EscapeString(NullCheckString(dr_Singleuser.Item(i)).ToString()) & ColumnDataType & " , "
                                                                        End If
                                                                        ' The running sStr, which grows across the table's
                                                                        ' rows, is appended to the CSV text after every
                                                                        ' column.
                                                                        csvText.AppendLine(sStr)
                                                                    Next

                                                                    If Strsql3.Length > 0 Then

                                                                        Strsql3 = Microsoft.VisualBasic.Left(Strsql3, Len(Strsql3) - 1) & ")Values"
                                                                        strsqlRow = "(" & Microsoft.VisualBasic.Left(strsqlRow, Len(strsqlRow.Trim) - 1) & "),"
                                                                    End If

                                                                    strSQl = strSQl & strsqlRow

                                                                Next
                                                                If strSQl.Length > 0 Then
                                                                    strSQl = Microsoft.VisualBasic.Left(strSQl, Len(strSQl.Trim) - 1)

                                                                End If

                                                                ' Strsql3 holds the column list from the last row,
                                                                ' which is the same for every row of the table.
                                                                Strsql2 = Strsql2 & Strsql3 & strSQl

                                                                ' This is always queued, because tables without rows
                                                                ' never reach this branch.
                                                                arrCompDefault.Add(Strsql2)
                                                                strSQl = ""

                                                                'IMPORT CSV DATAFILE
                                                                Dim SW As StreamWriter = New StreamWriter(Glb_TDSPath & "\TmpCSVExcel.csv", False)


                                                                ' The CSV file is overwritten after each table. It
                                                                ' holds everything appended to csvText so far in
                                                                ' this run, not just the current table.
                                                                SW.Write(csvText)
                                                                SW.Close()
                                                                SW.Dispose()

                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            ' All statements for this company and year k go out in
                                            ' one call. A failed call marks the run as incomplete,
                                            ' but the loop goes on with the next company.
                                            If arrCompDefault.Count > 0 Then
                                                issuceed = ExecuteNonQueryTDS_MultipleNew(arrCompDefault, k, NewDataBaseComp)
                                                If Not issuceed Then allSucceeded = False
                                                arrCompDefault.Clear()
                                            End If
                                        End If
                                    End If
                                End If

                            Next
                        Next

                        ' This message appears only when none of the six year folders exists; the
                        ' progress bars are then left as they were.
                        If compExists = False Then
                            MsgBox("Database folder does not exists")
                            Exit Function
                        End If

                        PBCompany.Visible = False
                        PBTable.Visible = False
                        lblCompany.Visible = False
                        Lbltable.Visible = False
                        PBYear.Minimum = 0
                        PBYear.Value = 0

                        ' allSucceeded stays True when every company was skipped or had no tables
                        ' to copy, so the success message also covers a run that changed nothing.
                        If allSucceeded Then
                            MsgBox("Database Import Successfully")
                        Else
                            MsgBox("Database Import not completed for some companies", MsgBoxStyle.Critical, "Web-e-TDS")
                        End If
                    End If


                End If
            Else
                MsgBox("TDSMain.mdb does not exists")
                Exit Function
            End If

            Exit Function
        Catch ex As Exception
            ' The log names the last company and table reached before the failure. Any exception
            ' stops the whole import, and this method does not undo batches already sent for
            ' earlier companies.
            CreateLog(ex.Message(), Me.Name, "ImportFromSingleuser :" & DataBaseCompName & " - " & tblName)
            MsgBox("Database Import not completed" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Web-e-TDS")
            Exit Function

        End Try
    End Function

End Class
