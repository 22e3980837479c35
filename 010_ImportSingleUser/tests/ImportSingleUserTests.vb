''' <summary>
''' The single-user import as the program joins it. Its Access side needs Jet, which Mono lacks,
''' so these tests run the form and the MySQL side: the company database that an import creates.
''' Databases: tdscomp9101 and tdsmain9101 on the local MariaDB.
''' </summary>
Public Class ImportSingleUserTests
    ''' <summary>
    ''' Names no database, so every statement either qualifies its tables (tdscomp9101.statecode) or
    ''' starts with USE; Exec opens a fresh connection from it on each call.
    ''' </summary>
    Private Const Root As String = "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;"
    ''' <summary>
    ''' Module1 is looked up by name in the assembly that holds the form, and Call1, SetGlobal and
    ''' the field reads all reach it through reflection.
    ''' </summary>
    Private Shared ReadOnly Module1 As Type = GetType(Import_Single_user).Assembly.GetType("ImportSingleUser.Module1")

    ''' <summary>
    ''' Sets both the default culture and the current thread's culture to en-IN, so
    ''' culture-dependent conversions such as CDate give the same results on any machine.
    ''' </summary>
    Shared Sub New()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("en-IN")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
    End Sub

    ''' <summary>
    ''' Returns ExecuteScalar's value (first column of the first row); MakeCompany passes several
    ''' statements joined by ';' in one call.
    ''' </summary>
    Private Shared Function Exec(ByVal sql As String) As Object
        Using conn As New MySqlConnection(Root)
            conn.Open()
            Return New MySqlCommand(sql, conn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Finds a static member of Module1 by name, public or not, and invokes it with no target; the
    ''' name must not be overloaded, and a failure inside the call arrives wrapped in a
    ''' TargetInvocationException.
    ''' </summary>
    Private Shared Function Call1(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return Module1.GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ''' <summary>
    ''' Writes a public shared field; the value stays for later tests in the same process, so each
    ''' test sets what it relies on.
    ''' </summary>
    Private Shared Sub SetGlobal(ByVal name As String, ByVal value As Object)
        Module1.GetField(name, BindingFlags.Public Or BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    ''' <summary>
    ''' Searches nested containers too; a name that matches nothing throws at the (0) index.
    ''' </summary>
    Private Shared Function Control(Of T As Control)(ByVal frm As Form, ByVal name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Clicks Import and closes each message box it shows; returns how many it showed.</summary>
    Private Shared Function ClickImport(ByVal frm As Import_Single_user) As Integer
        ' The timer ticks on the UI thread while the click handler waits in a message box's own
        ' loop, so a tick can close that box; every 200 ms it closes and counts each modal form.
        Dim shown As Integer = 0
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     ' The test's own form was opened with Show, so it is not
                                     ' modal and is never counted or closed here.
                                     If f.Modal Then
                                         shown += 1
                                         f.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        ' The private handler is invoked directly and returns only after every box it opened has
        ' been closed by the timer.
        frm.GetType().GetMethod("cmd_Import_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm, EventArgs.Empty})
        tmr.Stop()
        Return shown
    End Function

    <Fact>
    Public Sub StartLoadsTheFormAndTakesThePortFromTheSetting()
        Using frm As New Import_Single_user
            frm.Show()
            Assert.Equal(6, Control(Of ComboBox)(frm, "Cmb_Finyear").Items.Count)
            ' Load must have stored exactly what Getportno returns for the startup folder.
            Assert.Equal(Call1("Getportno", Application.StartupPath), Module1.GetField("Glb_Portno").GetValue(Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllAndNoneTickEveryCompanyAndYear()
        Using frm As New Import_Single_user
            frm.Show()
            Dim companies = Control(Of ListView)(frm, "ltv_Company")
            Dim years = Control(Of ListView)(frm, "lvwBackupyear")
            companies.Items.Add("Example Traders").SubItems.Add("1")
            companies.Items.Add("Sample Mills").SubItems.Add("2")
            years.Items.Add("2024-2025")
            years.Items.Add("2025-2026")
            ' Setting Checked raises the check box's handler, which ticks every row; clearing it
            ' must untick them all again.
            Control(Of CheckBox)(frm, "ChkCompany").Checked = True
            Control(Of CheckBox)(frm, "chkSelectYear").Checked = True
            Assert.True(companies.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
            Assert.True(years.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
            Control(Of CheckBox)(frm, "ChkCompany").Checked = False
            Control(Of CheckBox)(frm, "chkSelectYear").Checked = False
            Assert.False(companies.Items.Cast(Of ListViewItem).Any(Function(i) i.Checked))
            Assert.False(years.Items.Cast(Of ListViewItem).Any(Function(i) i.Checked))
        End Using
    End Sub

    <Fact>
    Public Sub ImportWithNoCompanyTickedAsksForOne()
        Using frm As New Import_Single_user
            frm.Show()
            ' With no company ticked, one click must show exactly one message box.
            Assert.Equal(1, ClickImport(frm))
        End Using
    End Sub

    <Fact>
    Public Sub TwoImportsInARowLookInTheFolderOfTheChosenProgram()
        ' Builds temp\tds9101\TDS holding an empty Web-e-TDS.exe and points Glb_TDSPath at that
        ' file; after each click it must hold the folder, so the second click, which starts from
        ' the folder, must not move up to its parent.
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "tds9101", "TDS")).FullName
        IO.File.WriteAllText(IO.Path.Combine(folder, "Web-e-TDS.exe"), "")
        SetGlobal("Glb_TDSPath", IO.Path.Combine(folder, "Web-e-TDS.exe"))
        Using frm As New Import_Single_user
            frm.Show()
            Control(Of ListView)(frm, "ltv_Company").Items.Add("Example Traders").Checked = True
            Control(Of ListView)(frm, "lvwBackupyear").Items.Add("2025-2026").Checked = True
            For click = 1 To 2
                ClickImport(frm)
                Assert.Equal(folder, Module1.GetField("Glb_TDSPath").GetValue(Nothing))
            Next
        End Using
    End Sub

    ''' <summary>A table of the main database as the server (019) creates it.</summary>
    Private Shared Function MainTable(ByVal name As String) As String
        ' Reads the server's table script through its private GetTables and takes the first strSQL
        ' node whose text contains "name (", e.g. "StateCode (" picks the CREATE TABLE of
        ' StateCode; the match is case-sensitive.
        Dim setup As New GalroDor.clsDALC.Database_Setup
        Dim tables As New Xml.XmlDocument
        tables.LoadXml(CStr(setup.GetType().GetMethod("GetTables", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(setup, Nothing)))
        Return tables.SelectSingleNode("//strSQL[contains(., '" & name & " (')]").InnerText
    End Function

    Private Shared Sub MakeCompany()
        ' Port and main database name are set first, and both databases are dropped and made again
        ' so every run starts empty.
        SetGlobal("Glb_Portno", "3306")
        SetGlobal("Database_Main", "tdsmain9101")
        Exec("DROP DATABASE IF EXISTS tdscomp9101; DROP DATABASE IF EXISTS tdsmain9101; CREATE DATABASE tdsmain9101; CREATE DATABASE tdscomp9101")
        Exec("USE tdsmain9101; " & MainTable("StateCode") & "; " & MainTable("BankNames"))
        ' "Tdscomp" & 9101.0 gives "Tdscomp9101", whose connection string becomes Glb_ConStr; the
        ' creation and upgrade calls then run in that order against tdscomp9101.
        Call1("ReturnConstr", 9101.0)
        Call1("CreateTableforTdsmain", "tdscomp9101", 2025)
        Call1("UpdateTableNew", "tdscomp9101", 2025)
    End Sub

    <Fact>
    Public Sub ImportCreatesTheCompanyDatabaseThatTheToolsRead()
        MakeCompany()
        ' Dates are stored as yyyyMMdd numbers, so financial year 2025 spans 20250401 to 20260331.
        Assert.Equal(37L, CLng(Exec("SELECT COUNT(*) FROM tdscomp9101.statecode")))
        Assert.True(CLng(Exec("SELECT COUNT(*) FROM tdscomp9101.individual")) > 100)
        Assert.True(CLng(Exec("SELECT COUNT(*) FROM tdscomp9101.sectionrate WHERE FromDate = 20250401")) > 0)
        ' The rates with their own periods (LRS, 194LC) fall in the company's year too.
        Assert.Equal(0L, CLng(Exec("SELECT COUNT(*) FROM tdscomp9101.sectionrate WHERE FromDate < 20250401 OR ToDate > 20260331")))
        Assert.Equal(1L, CLng(Exec("SELECT COUNT(*) FROM information_schema.columns WHERE table_schema='tdscomp9101' AND table_name='employeetaxinformation' AND column_name='RegimeStatus'")))
        Assert.Equal(1L, CLng(Exec("SELECT COUNT(*) FROM information_schema.columns WHERE table_schema='tdscomp9101' AND table_name='mstemployee' AND column_name='dtpDOB'")))
        Assert.Equal(70L, CLng(Exec("SELECT CHARACTER_MAXIMUM_LENGTH FROM information_schema.columns WHERE table_schema='tdscomp9101' AND table_name='letteraddressdetail' AND column_name='Name'")))
    End Sub

    <Fact>
    Public Sub UpgradingTheCompanyDatabaseAgainAddsNoHeadOrIssueDateTwice()
        MakeCompany()
        ' A second upgrade on the same database must leave heads 135, 152, 153 and 154 once each
        ' and still four issue-date rows.
        Call1("UpdateTableNew", "tdscomp9101", 2025)
        Assert.Equal(4L, CLng(Exec("SELECT COUNT(*) FROM tdscomp9101.individual WHERE ID IN ('135','152','153','154')")))
        Assert.Equal(4L, CLng(Exec("SELECT COUNT(*) FROM tdscomp9101.tdsissuedate")))
    End Sub

    <Fact>
    Public Sub ANewCompanyWhoseAddressHasAnApostropheIsListed()
        SetGlobal("Glb_Portno", "3306")
        SetGlobal("Database_Main", "tdsmain9101")
        Exec("DROP DATABASE IF EXISTS tdscomp9101; DROP DATABASE IF EXISTS tdsmain9101; CREATE DATABASE tdsmain9101")
        ' mstCompany as the server (019) creates it, with one company, so the new one gets ID 9101.
        Exec("USE tdsmain9101; " & MainTable("mstcompany") & "; INSERT INTO mstcompany (id) VALUES (9100)")
        Dim company As New Data.DataTable
        ' Every column is untyped text; the 18 values below fill the first 18 columns in order,
        ' from OrgCode to RespAddress1, and the rest stay DBNull.
        For Each column In {"OrgCode", "OrgName", "DisplayName", "Block1", "Build2", "PostOffice3", "SubDivi4", "Town", "State", "Pincode", "Email", "OrgType", "PANNo", "TANNo", "Status", "RespName", "RespDesignation", "RespAddress1", "RespAddress2", "RespAddress3", "RespAddress4", "RespAddress5", "RespState", "RespPincode", "TelePhone", "RespTelePhone", "ResPan", "ITDPassword", "RespFatherName"}
            company.Columns.Add(column)
        Next
        company.Rows.Add("1", "D'Souza Traders", "D'Souza", "12", "St. John's Road", "", "", "Bengaluru", "15", "560001", "", "", "ABCPD1234E", "BLRD12345F", "", "Mary D'Souza", "Partner", "14 O'Shaughnessy Road")
        Using frm As New Import_Single_user
            ' The form is never shown; the private method gets the year and every row of the
            ' table, since Select() with no filter returns them all.
            frm.GetType().GetMethod("CreateNewcompany", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {2025, company.Select()})
        End Using
        ' An apostrophe must come through unchanged in the building, responsible-person address
        ' and organisation name.
        Assert.Equal("St. John's Road", Exec("SELECT Build2 FROM tdsmain9101.mstcompany WHERE id = 9101"))
        Assert.Equal("14 O'Shaughnessy Road", Exec("SELECT RespAddress1 FROM tdsmain9101.mstcompany WHERE id = 9101"))
        Assert.Equal("D'Souza Traders", Exec("SELECT OrgName FROM tdsmain9101.mstcompany WHERE id = 9101"))
    End Sub

    <Fact>
    Public Sub AnEmptyPortSettingGivesTheDefaultPort()
        ' Parent of the Settings folder is the folder passed on; an empty MySqlPort.ini must yield
        ' the port "3306".
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "tds9101", "Empty", "Settings")).Parent.FullName
        IO.File.WriteAllText(IO.Path.Combine(folder, "Settings", "MySqlPort.ini"), "")
        Assert.Equal("3306", Call1("Getportno", folder))
    End Sub
End Class
