''' <summary>
''' Drives the Form 10E relief calculator as the program joins it, against database tdscomp9091
''' on the local MariaDB: the form is opened as Form1 opens it (without its command line, which
''' belongs to the test host here) and its handlers run as a user's clicks run them.
''' </summary>
Public Class ArrearRebateTests
    ''' <summary>
    ''' Every test reads and writes this database, and the shared constructor drops and recreates
    ''' it, so each run starts from an empty company.
    ''' </summary>
    Private Const Db As String = "tdscomp9091"
    ''' <summary>
    ''' The connection names no database, so every statement passed to Exec either qualifies its
    ''' tables with Db or begins with USE.
    ''' </summary>
    Private Const Root As String = "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;"

    ''' <summary>
    ''' This runs once, before the first test. It fixes the culture for new threads and the current
    ''' thread, so the form's number parsing and formatting match the expected strings on any
    ''' machine.
    ''' </summary>
    Shared Sub New()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("en-IN")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        ' The company database is made as the suite makes one: 010's schema code (Module1, internal to
        ' that program, reached by reflection).
        Dim module1 As Type = Assembly.Load("ImportSingleUser").GetTypes().First(Function(t) t.Name = "Module1")
        ' These flags are combined because Module1 is internal and its members may be private;
        ' without NonPublic, GetField and GetMethod would return Nothing.
        Const any As BindingFlags = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
        ' TdsMain is created only when missing, so it survives between runs. The company database
        ' is always rebuilt.
        Exec("DROP DATABASE IF EXISTS " & Db & "; CREATE DATABASE " & Db & "; CREATE DATABASE IF NOT EXISTS TdsMain")
        module1.GetField("Glb_TDSType", any).SetValue(Nothing, "MULTIUSER")
        module1.GetField("Glb_Portno", any).SetValue(Nothing, "3306")
        ' The tables are created before UpdateTableNew runs against them. Both calls take the
        ' database name and the year 2025 used throughout.
        module1.GetMethod("CreateTableforTdsmain", any).Invoke(Nothing, New Object() {Db, 2025})
        module1.GetMethod("UpdateTableNew", any).Invoke(Nothing, New Object() {Db, 2025})
        ' Only employees 1 and 2 get a taxinformation row. Employee 3 is the senior, flag Y, used
        ' by the last test.
        Exec("USE " & Db & ";" &
             "INSERT INTO mstemployee (SerialNo, strEmpName, strPAN, Block, Building, PostOffice, SubDiv, City, State, Pin, SeniorCitiz, strSex, dtpDOB) VALUES (1,'Asha Verma','ABCPV1234K','12','Lotus Court','MG Road','Shivaji Nagar','Pune','MAHARASHTRA','411005','N','F',19800515)," &
             "(2,'Ravi Kumar','BCDPK2345L','4B','Green Towers','Ring Road','Lajpat Nagar','Delhi','DELHI','110024','N','M',19900210)," &
             "(3,'Kamla Devi','CDEPD3456M','7','Sea View','Beach Road','Adyar','Chennai','TAMILNADU','600020','Y','F',19550101);" &
             "INSERT INTO employeetaxinformation (EmployeeId, TaxableIncome, RegimeStatus) VALUES (1,950000,'N'),(2,1400000,'Y');")
        ' These globals are read by the program's own code. They must be set before
        ' CreateDefaultTables, or it would work against a different server, database or year.
        Global_Class.ConnectionType = 1
        Global_Class.DatbaseName = Db
        Global_Class.Global_ServerName = "127.0.0.1"
        Global_Class.Global_PortNo = "3306"
        Global_Class.Global_FYear = 2025
        Global_Class.Glb_IsMyISAM = True
        Assert.True(New DBTransaction().CreateDefaultTables("New"))
    End Sub

    ''' <summary>
    ''' Each call opens its own connection and returns the first column of the first row. It returns
    ''' Nothing for statements that produce no rows, so DDL and inserts can share this helper with
    ''' COUNT queries.
    ''' </summary>
    Private Shared Function Exec(ByVal sql As String) As Object
        Using conn As New MySqlConnection(Root)
            conn.Open()
            Return New MySqlCommand(sql, conn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Find searches nested containers because the True argument is passed. An unknown name fails
    ''' with an index error, not Nothing.
    ''' </summary>
    Private Shared Function Control(Of T As Control)(ByVal frm As Form, ByVal name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Handlers are private, so they are found by reflection and invoked with the same sender and
    ''' event arguments the control would pass.
    ''' </summary>
    Private Shared Function CallForm(ByVal frm As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return frm.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(frm, args)
    End Function

    ''' <summary>Runs an action and answers every message box it shows; returns their captions.</summary>
    Private Shared Function AnswerMessages(ByVal action As Action) As List(Of String)
        Dim captions As New List(Of String)
        ' This is a WinForms timer. Its ticks run on the UI thread inside a message box's modal
        ' loop, which is what lets it close boxes that would otherwise block the action.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     ' The form under test is skipped. Every other modal form is
                                     ' taken as a message, recorded by caption and closed.
                                     If f.Modal AndAlso Not TypeOf f Is frm_10eannexure1 Then
                                         captions.Add(f.Text)
                                         f.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            action()
        Finally
            ' The timer is stopped even if the action throws, so it cannot close dialogs belonging
            ' to a later test.
            tmr.Stop()
        End Try
        Return captions
    End Function

    ''' <summary>Opens the form for one employee the way Form1 does in mode A or C.</summary>
    Private Shared Function OpenFor(ByVal employee As Integer, ByVal income As Double, ByVal mode As String) As frm_10eannexure1
        Global_Class.Global_Assessee_ID = employee
        Global_Class.Glb_TaxableIncome = income
        Global_Class.Global_OpenAs = mode
        Dim frm As New frm_10eannexure1
        ' Reading Handle creates the window and its controls' handles without showing the form, as
        ' a shown form would have them.
        Dim h = frm.Handle
        ' Mode A loads the Form 10E. Any other mode opens the calculator.
        If mode = "A" Then frm.OpenASForm10E() Else frm.OpenASCalculator()
        Return frm
    End Function

    ''' <summary>Enters one arrears row (year, income, arrears) and ends the edit as the grid does.</summary>
    Private Shared Sub EnterArrears(ByVal frm As frm_10eannexure1, ByVal row As Integer, ByVal year As String, ByVal income As Double, ByVal arrears As Double)
        Dim grid = Control(Of DataGridView)(frm, "Wdgvallyear")
        ' The grid keeps a blank new-row at the end, so Count minus one is the number of real
        ' rows. On an empty grid, Count is 1 and row 0 gives 0 <= 0, so a row is added.
        If grid.Rows.Count - 1 <= row Then grid.Rows.Add()
        grid.Rows(row).Cells(1).Value = year
        grid.Rows(row).Cells(2).Value = income
        grid.Rows(row).Cells(3).Value = arrears
        ' Ending the edit on column 3, the arrears, is what makes the handler recompute the row
        ' and the totals.
        CallForm(frm, "Wdgvallyear_CellEndEdit", grid, New DataGridViewCellEventArgs(3, row))
    End Sub

    <Fact>
    Public Sub StartWithCommandLineCreatesRateTablesAndCtrlRRepairsThem()
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ArrearRebate.exe")
        Exec("DROP TABLE IF EXISTS " & Db & ".form10e_incometax")
        ' The rate table is dropped first, so any 2025 rows that appear prove the started program
        ' created them.
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ 9091 1 1 2025 C 950000 127.0.0.1 3306") With {.UseShellExecute = False, .RedirectStandardError = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p As Process = Process.Start(psi)
        Try
            Dim rows As Long = 0
            ' The loop polls every 500 ms for up to 60 seconds. MySqlException is ignored because
            ' the table does not exist until the program makes it.
            For i = 1 To 120
                Threading.Thread.Sleep(500)
                Try
                    rows = CLng(Exec("SELECT COUNT(*) FROM " & Db & ".form10e_incometax WHERE fyear=2025"))
                Catch ex As MySqlException
                End Try
                If rows > 0 OrElse p.HasExited Then Exit For
            Next
            ' Standard error is read only after exit, because ReadToEnd on a running process would
            ' block.
            Assert.True(rows > 0, "the program did not load the 2025 slab rates: " & If(p.HasExited, p.StandardError.ReadToEnd(), ""))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
        Exec("DELETE FROM " & Db & ".form10e_incometax WHERE fyear=2025")
        ' With the 2025 rows deleted, the Update path must put them back.
        Assert.True(New DBTransaction().CreateDefaultTables("Update"))
        Assert.True(CLng(Exec("SELECT COUNT(*) FROM " & Db & ".form10e_incometax WHERE fyear=2025")) > 0)
    End Sub

    <Fact>
    Public Sub ModeAComputesReliefOverTwoYearsSavesAndReloads()
        Exec("DELETE FROM " & Db & ".form10e_annexurei; DELETE FROM " & Db & ".form10e_annexureipart2")
        Dim frm = OpenFor(1, 950000, "A")
        Assert.Equal("ABCPV1234K", Control(Of TextBox)(frm, "txt_pan").Text)
        EnterArrears(frm, 0, "2024-25(Old Regime)", 800000, 150000)
        EnterArrears(frm, 1, "2023-24(Old Regime)", 700000, 120000)
        ' The expected figures follow the old slabs with 4% cess. Total income 950000 + 270000 =
        ' 1220000 gives 178500 * 1.04 = 185640. Each year adds arrears: 800000→950000 gives 31200
        ' and 700000→820000 gives 24960, totalling 56160. Against 950000's 106600, the relief is
        ' 185640 - 106600 - 56160 = 22880.
        Assert.Equal("185640", Control(Of TextBox)(frm, "txt_4_taxontotalinc").Text)
        Assert.Equal("56160", Control(Of TextBox)(frm, "txt_7_taxcomputed").Text)
        Assert.Equal("22880", Control(Of TextBox)(frm, "txt_8_reliefus89").Text)
        ' A successful save shows exactly one message box, captioned Form 10E.
        Assert.Equal({"Form 10E"}, AnswerMessages(Sub() CallForm(frm, "btn_save_Click", frm, EventArgs.Empty)))
        Assert.Equal(22880.0, CDbl(Exec("SELECT Reliefus89 FROM " & Db & ".form10e_annexurei WHERE CompanyId=1 AND FYear=2025")))

        ' Reopening in mode A must read the saved rows and relief back from the annexure tables.
        Dim reopened = OpenFor(1, 950000, "A")
        Dim grid = Control(Of DataGridView)(reopened, "Wdgvallyear")
        Assert.Equal("2023-24(Old Regime)", grid.Rows(1).Cells(1).Value)
        Assert.Equal("22880", Control(Of TextBox)(reopened, "txt_8_reliefus89").Text)
    End Sub

    <Fact>
    Public Sub ModeCIsACalculatorWithoutTheForm10ETab()
        Dim frm = OpenFor(2, 1400000, "C")
        Assert.Equal(1, Control(Of TabControl)(frm, "TabControl1").TabPages.Count)
        EnterArrears(frm, 0, "2023-24", 900000, 100000)
        Dim grid = Control(Of DataGridView)(frm, "Wdgvallyear")
        ' New regime 2023-24: 87A relief above 7 lakh does not apply at 9 lakh; 46800 and 62400 with cess.
        Assert.Equal(46800.0, CDbl(grid.Rows(0).Cells(5).Value))
        ' Cell 5 holds tax on the year's income alone. Cell 6 holds tax with the arrears added:
        ' 1000000 gives 45000 + 15000 = 60000, plus cess 62400.
        Assert.Equal(62400.0, CDbl(grid.Rows(0).Cells(6).Value))
    End Sub

    <Fact>
    Public Sub ViewDetailListsTheCalculationSteps()
        Dim frm = OpenFor(1, 950000, "A")
        EnterArrears(frm, 0, "2024-25(Old Regime)", 800000, 150000)
        ' The arrears cell's Tag carries the calculation steps. 106600 is 102500 on 950000 (800000
        ' + 150000) plus cess.
        Dim steps = CType(Control(Of DataGridView)(frm, "Wdgvallyear").Rows(0).Cells(6).Tag, List(Of KeyValuePair(Of String, String)))
        Assert.Contains(steps, Function(kv) kv.Key = "Net Income Tax" AndAlso kv.Value = "106600")
        Dim show As New frm_10E_Showcalculation
        ' The same list is passed for both step arguments. The test only checks that the detail
        ' form accepts them without throwing.
        show.sendoption(steps, steps, "")
        show.Dispose()
    End Sub

    ''' <summary>
    ''' Print works in Application.StartupPath, which under the test host is the host's folder: the
    ''' templates are put there for the run and everything the print made is removed after it.
    ''' </summary>
    <Fact>
    Public Sub PrintFillsTheTemplatesIntoTdsReport()
        Dim frm = OpenFor(1, 950000, "A")
        EnterArrears(frm, 0, "2024-25(Old Regime)", 800000, 150000)
        EnterArrears(frm, 1, "2023-24(Old Regime)", 700000, 120000)
        Dim made As New List(Of String)
        For Each template In IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.rtf")
            Dim target = IO.Path.Combine(Application.StartupPath, IO.Path.GetFileName(template))
            IO.File.Copy(template, target, True)
            made.Add(target)
        Next
        ' The file name is Form10E followed by the first eight characters of the name with spaces
        ' removed, so Asha Verma gives AshaVerm.
        Dim report As String = IO.Path.Combine(Application.StartupPath, "TDS_Report", "Form10EAshaVerm.rtf")
        Try
            AnswerMessages(Sub() CallForm(frm, "btn_print_Click", frm, EventArgs.Empty))
            Dim rtf As String = IO.File.ReadAllText(report)
            Assert.Contains("ABCPV1234K", rtf)
            Assert.Contains("2023-24(Old Regime)", rtf)
            Assert.Contains("22880", rtf)
            ' \page shows the report has more than one page.
            Assert.Contains("\page", rtf)
            ' An employee with no arrears rows still gets a report, with Table A left blank.
            Exec("DELETE FROM " & Db & ".form10e_annexureipart2 WHERE CompanyId=2")
            Dim other = OpenFor(2, 1400000, "A")
            AnswerMessages(Sub() CallForm(other, "btn_print_Click", other, EventArgs.Empty))
            Assert.Contains("BCDPK2345L", IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, "TDS_Report", "Form10ERaviKuma.rtf")))
        Finally
            For Each folder In {"TDS_Report", "RTFReporting", "Reports\10E", "Reports"}
                ' Backslashes become slashes so the paths resolve when not on Windows. Every
                ' Form10E rtf in these folders is collected for removal.
                Dim dir = IO.Path.Combine(Application.StartupPath, folder.Replace("\", "/"))
                If IO.Directory.Exists(dir) Then made.AddRange(IO.Directory.GetFiles(dir, "Form10E*.rtf"))
            Next
            For Each f In made
                If IO.File.Exists(f) Then IO.File.Delete(f)
            Next
            ' Reports/10E comes before Reports, so the inner folder is removed first and the outer
            ' one can then be empty. Folders holding anything else are kept.
            For Each folder In {"TDS_Report", "RTFReporting", "Reports/10E", "Reports"}
                Dim dir = IO.Path.Combine(Application.StartupPath, folder)
                If IO.Directory.Exists(dir) AndAlso Not IO.Directory.EnumerateFileSystemEntries(dir).Any() Then IO.Directory.Delete(dir)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub TheSameYearTwiceIsRefused()
        Dim frm = OpenFor(1, 950000, "A")
        ' The first row has no regime marker. Its year still matches 2024-25(Old Regime), so the
        ' second row counts as a duplicate.
        EnterArrears(frm, 0, "2024-25", 800000, 150000)
        Dim grid = Control(Of DataGridView)(frm, "Wdgvallyear")
        grid.Rows.Add()
        grid.Rows(1).Cells(1).Value = "2024-25(Old Regime)"
        Dim captions = AnswerMessages(Sub() CallForm(frm, "Wdgvallyear_CellEndEdit", grid, New DataGridViewCellEventArgs(1, 1)))
        Assert.Equal({"Form 10E"}, captions)
        ' Refusing the duplicate clears the year cell, and validation then fails.
        Assert.Equal("", grid.Rows(1).Cells(1).Value)
        Assert.False(CBool(CallForm(frm, "validate_Form", -1)))
    End Sub

    <Fact>
    Public Sub RebateAndSurchargeRules()
        Dim frm = OpenFor(1, 950000, "A")
        Dim steps As New List(Of KeyValuePair(Of String, String))
        ' New regime from 2023: the tax above 7 lakh is cut to the income above 7 lakh (10000 + cess).
        Assert.Equal(10400.0, frm.calculate(710000, "2023-24", steps))
        ' Old regime at 50.1 lakh: 10% surcharge limited by marginal relief to the extra 10000 of income.
        Assert.Equal(1375400.0, frm.calculate(5010000, "2024-25(Old Regime)", steps))
        ' Full 87A rebate under the old regime at 5 lakh.
        Assert.Equal(0.0, frm.calculate(500000, "2024-25(Old Regime)", steps))
        ' A row whose year is not chosen yet is taxed at 0.
        Assert.Equal(0.0, frm.calculate(500000, Nothing, steps))
        ' A senior in the new regime of 2025-26 has everyone's bands: 20000 + 40000 + 45000, with cess.
        Assert.Equal(109200.0, OpenFor(3, 1500000, "C").calculate(1500000, "2025-26", steps))
    End Sub
End Class
