''' <summary>
''' Tests that drive the entry forms and the module functions against a local MySQL server. Before
''' each test, the constructor rebuilds the test data database, and xUnit runs the tests one at a
''' time. Modal dialogs are answered through Answering, which also returns the messages shown.
''' Results are checked by reading the tables with Scalar, by reopening what was saved with
''' LoadGrid, and by reading the exported CSV and xls files. Grid15G and MakeXls build the input
''' grids and sheets, and the declarants in them get predictable PANs, ids and dates.
''' </summary>
Public Class Ret15GHTests

    Public Sub New()
        ' xUnit makes a new instance for each test, so every test starts with an empty
        ' ret15gh_test_data, FY 2025, quarter Q1 and company 7. This also undoes a test that set
        ' Global_FYear to 2026.
        FreshDatabases()
    End Sub

    <Fact>
    Public Sub Start_ShowsCompanyPreparesFoldersAndTables()
        ' Showing frm_select runs its load: the settings, the company row the fixture inserted
        ' with OrgCode 7, and the Schema folders and data tables.
        Dim frm As New frm_select
        frm.Show()
        Assert.Equal("Test Traders", frm.lblCompanyName.Text)
        Assert.Equal("PNEA54321C", frm.lblTAN.Text)
        ' The setting FYear "2025" is shown as the span "2025-2026".
        Assert.Equal("2025-2026", frm.lblFyear.Text)
        Assert.True(Directory.Exists(Path.Combine(Application.StartupPath, "Schema", "15H")))
        ' A count of 0 rather than an error shows that the Form15H table exists and is empty.
        Assert.Equal(0L, CLng(Scalar("select count(*) from ret15gh_test_data.Form15H")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CheckDatabase_CreatesTheDatabaseThatTheSettingNames()
        Sql("DROP DATABASE ret15gh_test_data")
        ' The 60-second wait turns a CheckDatabase that never returns into a failed test instead
        ' of a stalled run.
        Assert.True(Threading.Tasks.Task.Run(Sub() Call New BLL15G().CheckDatabase()).Wait(60000), "CheckDatabase did not come back")
        Assert.Equal(0L, CLng(Scalar("select count(*) from ret15gh_test_data.Form15G")))
    End Sub

    <Fact>
    Public Sub CheckDatabase_AddsTheNewColumnsToAnOldTable()
        ' A table of an older database: the first layout that CheckDatabase itself creates, without the columns its upgrade adds.
        Sql("ALTER TABLE ret15gh_test_data.Form15G DROP COLUMN AadhaarId, DROP COLUMN Status, DROP COLUMN Substatus, DROP COLUMN PreviousYear, DROP COLUMN Country, DROP COLUMN NatureofIncome, DROP COLUMN DOB, DROP COLUMN PleaseSpecify, DROP COLUMN PostOffice")
        ' CheckDatabase runs on a Form15G table that is missing nine columns.
        Call New BLL15G().CheckDatabase()
        ' Five of the dropped columns are checked, and each must be back exactly once.
        For Each col As String In {"AadhaarId", "Substatus", "NatureofIncome", "DOB", "PostOffice"}
            Assert.Equal(1L, CLng(Scalar("select count(*) from information_schema.columns where table_schema='ret15gh_test_data' and table_name='Form15G' and column_name='" & col & "'")))
        Next
        Assert.Equal("text", CStr(Scalar("select data_type from information_schema.columns where table_schema='ret15gh_test_data' and table_name='Form15G' and column_name='Substatus'")))
    End Sub

    <Fact>
    Public Sub Save15G_ReplacesTheQuarterAndLoadsBack()
        ' The same two declarants are saved twice. A count of 2 afterwards proves that a save
        ' replaces the quarter's rows instead of adding to them.
        For pass As Integer = 1 To 2
            Dim bll As New BLL15G
            ' The apostrophe in the second name checks quoting on both save and load.
            For Each row As DataGridViewRow In Grid15G("Ravi Kumar", "Sita O'Neil").Rows
                If row.IsNewRow Then Continue For
                Dim d As New Setdata15G
                RowToData(row, d)
                bll.AddData(d)
            Next
            Assert.True(bll.SaveGridData())
        Next
        Assert.Equal(2L, CLng(Scalar("select count(*) from ret15gh_test_data.Form15G where Qtr='Q1' and CompanyId=7")))
        ' SrNo 3 belongs to the second save, since the first save's rows were replaced. Its state
        ' is stored as the code 19, not as the name MAHARASHTRA.
        Assert.Equal(19.0, CDbl(Scalar("select State_12 from ret15gh_test_data.Form15G where SrNo=3")))
        Dim shown As New WebControlCS.WebDataGridView.WebDataGridView
        AddColumns(shown, New frm_15g().Columns2025)
        LoadGrid(shown, New BLL15G().GetGridData("Q1"))
        Assert.Equal("Sita O'Neil", shown.Rows(1).Cells("NameofAs_2").Value)
        ' Grid15G gives declarant i the date 5 + i April, so row 1 is 6 April. That date was
        ' stored as 20250406 and comes back as a Date.
        Assert.Equal(New Date(2025, 4, 6), shown.Rows(1).Cells("DateofDeclar_24").Value)
        Assert.Equal("MAHARASHTRA", shown.Rows(1).Cells("State_12").Value)
        Assert.Equal(0, New BLL15G().GetGridData("Q2").Tables(0).Rows.Count)
        ' Called with no rows added, this empties the quarter for the company.
        Assert.True(New BLL15G().SaveGridData_afterDeleteComplete())
        Assert.Equal(0L, CLng(Scalar("select count(*) from ret15gh_test_data.Form15G where Qtr='Q1' and CompanyId=7")))
    End Sub

    <Fact>
    Public Sub Save15H_StoresTheRowAsTypedAndSaysWhenItCannot()
        Dim frm As New frm_15H
        ' The quarter must be set before Show, because the Load handler reads it.
        frm.SendOption("Q1")
        frm.Show()
        Dim dgv = CType(frm.Controls.Find("dgv15H", True)(0), DataGridView)
        Dim r As DataGridViewRow = dgv.Rows(dgv.Rows.Add())
        ' A row added in code gets no default values, so the text cells are blanked here before
        ' the save reads them.
        For Each c As DataGridViewCell In r.Cells
            c.Value = ""
        Next
        r.Cells("NameofAs_2").Value = "Mohan Lal"
        r.Cells("PanofAs_3").Value = "CDEPL3456N"
        r.Cells("Dob_4").Value = New Date(1955, 3, 12)
        ' The backslash is a string escape in MySQL literals, and it must be stored exactly as
        ' typed.
        r.Cells("Flatdoorblock_6").Value = "Flat 3\"
        r.Cells("State_11").Value = "TAMILNADU"
        r.Cells("DateofDeclar_23").Value = New Date(2025, 4, 2)
        r.Cells("DateofPaid_25").Value = New Date(2025, 6, 30)
        Dim save As Action = Sub() CType(frm.Controls.Find("btnSave", True)(0), Button).PerformClick()
        ' There is exactly one message box, and it is the success message.
        Assert.Equal({"Saved Successfully..."}, Answering(save))
        ' The birth date 12 Mar 1955 is stored as the number 19550312.
        Assert.Equal(19550312.0, CDbl(Scalar("select DOB_4 from ret15gh_test_data.Form15H where NameofAs_2='Mohan Lal'")))
        Assert.Equal("Flat 3\", Scalar("select Flatdoorblock_6 from ret15gh_test_data.Form15H"))
        Assert.Equal(1, New BLL15H().GetGridData("Q1").Tables(0).Rows.Count)
        Sql("DROP TABLE ret15gh_test_data.Form15H")
        ' With the table dropped, the save reports its failure as a message instead of throwing.
        Assert.Equal({"Data could not be saved."}, Answering(save))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CheckRows_NamesTheRowWithABadPan()
        Dim dgv = Grid15G("Ravi Kumar", "Bad Pan")
        dgv.Rows(1).Cells("PanofAs_3").Value = "12345ABCDE"
        ' The PAN fails because it starts with digits, and the message counts rows from 1, so
        ' index 1 is "Row 2".
        Assert.Equal("Row 2: PAN '12345ABCDE' is not valid.", CheckRows(dgv))
        dgv.Rows(1).Cells("PanofAs_3").Value = "BCDP_2345M"
        Assert.Equal("Row 2: PAN 'BCDP_2345M' is not valid.", CheckRows(dgv))
        dgv.Rows(1).Cells("PanofAs_3").Value = "bcdpd2345m"
        ' The lowercase PAN passes because CheckRows upper-cases it before checking.
        Assert.Equal("", CheckRows(dgv))
    End Sub

    <Fact>
    Public Sub ImportXls_AddsOneRowADeclarant()
        Dim dgv As New WebControlCS.WebDataGridView.WebDataGridView
        AddColumns(dgv, New frm_15H().Columns15H)
        ' The first declarant fills only five cells. The PIN is written as the number 600018.0,
        ' not as text.
        Dim xls = MakeXls(Path.Combine(Path.GetTempPath(), "ret15gh_in.xls"),
                          New Object() {"1", "Mohan Lal", "CDEPL3456N", "456789012345", New Date(1955, 3, 12)},
                          New Object() {"2", "Kamala Iyer", "DEFPI4567P", "567890123456", New Date(1950, 8, 20), "2025-2026", "INDIA", "9 Beach Rd", "", "", "", "", "TAMILNADU", 600018.0})
        ImportXls(dgv, xls)
        ' The count is the two imported declarants plus the grid's row for new entry.
        Assert.Equal(3, dgv.Rows.Count)
        Assert.Equal("Kamala Iyer", dgv.Rows(1).Cells("NameofAs_2").Value)
        ' A date-formatted cell is read as a Date.
        Assert.Equal(New Date(1950, 8, 20), dgv.Rows(1).Cells("Dob_4").Value)
        ' The numeric PIN cell arrives as the text "600018", with no decimal part.
        Assert.Equal("600018", dgv.Rows(1).Cells("PIN_12").Value)
        ' Cells the sheet leaves empty keep the "" from the blanking done before the fill.
        Assert.Equal("", dgv.Rows(0).Cells("Country").Value)
    End Sub

    <Fact>
    Public Sub CSVExport_UpTo2025_WritesGIdsAndTheDetailFile()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ret15gh_csv25")).FullName
        Dim dgv = Grid15G("Ravi Kumar", "Sita Devi")
        ' Answering dismisses the message the export shows.
        Answering(Sub() CSVExport(dgv, Path.Combine(dir, "15G.csv"), dgv))
        Dim lines = File.ReadAllLines(Path.Combine(dir, "15G.csv"))
        ' The file holds one heading line and one line per declarant.
        Assert.Equal(3, lines.Length)
        ' The id is "G", then the UidNo 2, then 202526, then the TAN. The residential status is
        ' written as "RES - Resident".
        Assert.StartsWith("G2202526PNEA54321C,Sita Devi,ABCPK1231L,,Individual,,,RES - Resident,", lines(2))
        Dim detail = File.ReadAllLines(Path.Combine(dir, "Form15gIncomeDetails.csv"))
        ' The detail line pairs the declarant's id with the account, the nature, the section
        ' written as "Sec 194A - Interest", and the amount.
        Assert.Equal("G1202526PNEA54321C,FD100,Interest,Sec 194A - Interest,12000", detail(1))
    End Sub

    <Fact>
    Public Sub CSVExport_From2026_WritesTheShortLayoutWithoutDetail()
        ' A year of 2026 makes the export use the Form 121 layout.
        Global_FYear = "2026"
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ret15gh_csv26")).FullName
        File.Delete(Path.Combine(dir, "Form15gIncomeDetails.csv"))
        Dim dgv As New WebControlCS.WebDataGridView.WebDataGridView
        AddColumns(dgv, New frm_15g().Columns2026)
        ' The values are given in Columns2026 order.
        dgv.Rows.Add("1", "Ravi Kumar", "ABCPK1234L", "123456789012", New Date(1960, 6, 15), "INDIA", "", "12 Lake View", "MG Road", "400069", "Andheri", "Andheri East", "Mumbai", "MAHARASHTRA", "ravi@example.in", "9820012345", "45000", "180000", "45000", New Date(2026, 4, 5))
        Answering(Sub() CSVExport(dgv, Path.Combine(dir, "121.csv"), dgv))
        Dim text = File.ReadAllText(Path.Combine(dir, "121.csv"))
        ' Instruction rows come before the data. One cell is quoted because it holds a line break,
        ' and a blank line separates them from the "Serial No." heading.
        Assert.StartsWith(",Maximum 125 characters (Mandatory),", text)
        Assert.Contains(",""(DD/MM/YYYY) " & vbCrLf & "(Mandatory)""" & Environment.NewLine & Environment.NewLine & "Serial No.,", text)
        ' Dates are written as dd/MM/yyyy.
        Assert.EndsWith(Environment.NewLine & "1,Ravi Kumar,ABCPK1234L,123456789012,15/06/1960,INDIA,,12 Lake View,MG Road,400069,Andheri,Andheri East,Mumbai,MAHARASHTRA,ravi@example.in,9820012345,45000,180000,45000,05/04/2026", text)
        Assert.False(File.Exists(Path.Combine(dir, "Form15gIncomeDetails.csv")))
    End Sub

    <Fact>
    Public Sub CSVExport15H_WritesHIdsAndTheDetailFile()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ret15gh_csvh")).FullName
        Dim dgv As New WebControlCS.WebDataGridView.WebDataGridView
        AddColumns(dgv, New frm_15H().Columns15H)
        dgv.Rows.Add("4", "Mohan Lal", "CDEPL3456N", "", New Date(1955, 3, 12), "2025-2026", "INDIA", "7 Temple Rd", "Main St", "Mylapore", "Mylapore", "Chennai", "TAMILNADU", "600004", "m@example.in", "044", "24981234", "9840012345", "Yes", "Select AY", "250000", "60000", "1", "60000", New Date(2025, 4, 2), "15000", New Date(2025, 6, 30), "SB3003", "Interest", "194A", "15000")
        Answering(Sub() CSVExport15H(dgv, Path.Combine(dir, "15H.csv"), dgv))
        Dim lines = File.ReadAllLines(Path.Combine(dir, "15H.csv"))
        ' The id uses "H" and the UidNo 4. DOB is written padded as "   12-Mar-1955 ". The PIN
        ' comes right after the road, ahead of its place in the grid.
        Assert.StartsWith("H4202526PNEA54321C,Mohan Lal,CDEPL3456N,,   12-Mar-1955 ,2025-2026,INDIA,7 Temple Rd,Main St,600004,Mylapore,", lines(1))
        ' The placeholder "Select AY" is written as an empty field.
        Assert.Contains(",9840012345,Yes,,250000,", lines(1))
        ' The 15H detail file is named Form15hIncomeDetail.csv, without the final "s".
        Assert.Equal("H4202526PNEA54321C,SB3003,Interest,Sec 194A - Interest,15000", File.ReadAllLines(Path.Combine(dir, "Form15hIncomeDetail.csv"))(1))
        dgv.Rows(0).Cells("Dob_4").Value = ""
        ' With the birth date blanked, the export shows a single message, and it is not the
        ' "Exported" one.
        Assert.DoesNotContain("Exported", Assert.Single(Answering(Sub() CSVExport15H(dgv, Path.Combine(dir, "15H_nodob.csv"), dgv))))
    End Sub

    <Fact>
    Public Sub ExcelExport1_FillsACopyOfTheTemplateFromRow3()
        Dim target = Path.Combine(Path.GetTempPath(), "ret15gh_out.xls")
        File.Delete(target)
        ' The templates stand beside the program; here the program is the test host.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Import"))
        ' The export looks for the template under StartupPath\Import, so the copy from the test
        ' output is placed there.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Import", "15G.xls"), Path.Combine(Application.StartupPath, "Import", "15G.xls"), True)
        Dim dgv = Grid15G("Ravi Kumar", "Sita Devi")
        ' An export into a folder that doesn't exist fails and leaves its wait window; the next export closes it.
        Answering(Sub() ExcelExportFromTemplate(dgv, Path.Combine(Path.GetTempPath(), "ret15gh_no_dir", "out.xls")))
        dgv.Rows(1).Cells(1).Style.BackColor = System.Drawing.Color.Red
        dgv.Rows(1).Cells("AadhaarId").Value = "234567890123"
        dgv.Rows(1).Cells("RdStLane_8").Value = "MG Road"
        Answering(Sub() ExcelExportFromTemplate(dgv, target))
        Dim wb = NPOI.SS.UserModel.WorkbookFactory.Create(target)
        Dim sh = wb.GetSheet("Sheet1")
        Assert.Equal("Form 15G declarations", sh.GetRow(0).GetCell(0).StringCellValue)
        Assert.Equal("Sita Devi", sh.GetRow(3).GetCell(1).StringCellValue)
        ' Aadhaar, Status, Residential Status, Road, State, Estimated income, the two dates, account.
        Assert.Equal(234567890123.0, sh.GetRow(3).GetCell(3).NumericCellValue)
        ' Sheet row 3 is the second declarant, because data starts at row index 2. Status
        ' "Individual" becomes "1", residential status "RES" and the state its code 19, and both
        ' dates are dd/MM/yyyy.
        Assert.Equal({"1", "RES", "MG Road", "19", "45000", "06/04/2025", "30/06/2025", "FD101"},
                     {4, 7, 10, 14, 22, 26, 28, 29}.Select(Function(c) sh.GetRow(3).GetCell(c).ToString()))
        Assert.Equal(NPOI.HSSF.Util.HSSFColor.Red.Index, sh.GetRow(3).GetCell(1).CellStyle.FillForegroundColor)
        ' The export leaves no copy of the template in the program folder.
        Assert.False(File.Exists(Path.Combine(Application.StartupPath, "15G.xls")))
        Assert.Empty(Application.OpenForms.OfType(Of Frm_Wait)())
    End Sub

    <Fact>
    Public Sub GetDataSet_ComesBackWhenTheLogCannotBeWritten()
        ' The program's first log line of the run, with the log file held by another writer.
        GetType(DBHelper).Assembly.GetType("Ret15GH.Module_Functions").GetField("SW", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, Nothing)
        Using held As New FileStream(Path.Combine(Application.StartupPath, "LogTDSRet15GH.log"), FileMode.Append, FileAccess.Write, FileShare.None)
            Dim db As New DBHelper(1, 7)
            db.OpenConnection("ret15gh_test_data")
            ' The query on a missing table still returns an empty DataSet, even though the failure
            ' cannot be logged.
            Assert.Equal(0, db.GetDataSet("select * from NoSuchTable").Tables.Count)
            db.CloseConnection(False)
        End Using
    End Sub

    <Fact>
    Public Sub ValidateXML_ListsEachSchemaError()
        Dim xsd = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "15G", "Form15G.xsd")
        Dim good = "<?xml version=""1.0""?>" & vbLf & "<Form15G xmlns=""http://incometaxindiaefiling.gov.in/FORM15G"">" & vbLf &
            "<TAN>PNEA54321C</TAN><FinancialYear>2025</FinancialYear><Quarter>Q1</Quarter>" & vbLf & "<Form15GDtls>" & vbLf &
            "<UniqueId>G000000001202526PNEA54321C</UniqueId>" & vbLf & "<AssesseeName>Ravi</AssesseeName>" & vbLf &
            "<AssesseePAN>ABCPK1234L</AssesseePAN>" & vbLf & "<EstimatedIncome>45000</EstimatedIncome>" & vbLf &
            "<DeclarationDate>2025-04-05</DeclarationDate>" & vbLf & "</Form15GDtls>" & vbLf & "</Form15G>"
        Dim dir = Path.GetTempPath()
        File.WriteAllText(Path.Combine(dir, "ret15gh_good.xml"), good)
        ' The bad PAN and the negative income give two schema errors.
        File.WriteAllText(Path.Combine(dir, "ret15gh_bad.xml"), good.Replace(">ABCPK1234L<", ">12345ABCDE<").Replace(">45000<", ">-5<"))
        Dim result As Boolean
        Answering(Sub() result = ValidateXML(Path.Combine(dir, "ret15gh_good.xml"), xsd))
        ' ValidateXML returns False for a file that passes.
        Assert.False(result)
        ' The user may not write in the drive's root, where the raw lines were written; Mono names no system folder, so here that is the current folder.
        Dim started = Environment.CurrentDirectory
        ' No files can be created in /proc, so the raw lines cannot be written there, and
        ' validation must carry on regardless.
        Environment.CurrentDirectory = "/proc"
        Try
            Answering(Sub() result = ValidateXML(Path.Combine(dir, "ret15gh_bad.xml"), xsd))
        Finally
            Environment.CurrentDirectory = started
        End Try
        Assert.True(result)
        Assert.Equal(2, mdl_Frm_XML_ErrorList.GetTotalError())
        ' The first error's item text is 7, the file line of AssesseePAN. SubItem 3 holds the kind
        ' of error, and SubItem 5 holds the message that quotes the value.
        Assert.Equal("7", mdl_Frm_XML_ErrorList.LVW_XML_Error.Items(0).Text)
        Assert.Equal("Blank Value", mdl_Frm_XML_ErrorList.LVW_XML_Error.Items(0).SubItems(3).Text)
        Assert.Contains("12345ABCDE", mdl_Frm_XML_ErrorList.LVW_XML_Error.Items(0).SubItems(5).Text)
    End Sub

End Class
