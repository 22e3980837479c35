' The jobs of the business layer as the client calls them: Controllar, then BLL, then DALC,
' against MariaDB.
Public Class JobTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test sets MULTIUSER first; Prepare does
    ''' its database work only once per process because it sets its Ready flag.
    ''' </summary>
    Public Sub New()
        Call New CTRL_DataBaseSetup().SetConnectionType("MULTIUSER")
        Prepare()
    End Sub

    <Fact>
    Public Sub Job1_LoginListsTheCompaniesAndTheLicenceRefuses()
        ' Two rows share this TAN, and the second has IsCompDel 1; the list built below must keep
        ' only the first.
        Run("TdsMain", "INSERT INTO mstCompany (OrgCode, DisplayName, TANNo, IsCompDel) VALUES ('" & Org & "', 'Ctrl Test Co', '" & Tan & "', 0), ('" & Org & "', 'Ctrl Test Co Deleted', '" & Tan & "', 1)")
        Dim login As New Ctrl_Login
        login.GetdataCompList()
        Dim names As New List(Of String)
        ' InitCompList must return True before Data_CompanyList is read. The Do ... Loop While
        ' reads the current row before MoveNextCompList advances, so the first company is counted
        ' and names.Count can equal CountCompList.
        Assert.True(login.InitCompList())
        Do
            names.Add(login.Data_CompanyList.DisplayName)
        Loop While login.MoveNextCompList()
        Assert.Equal(CInt(login.CountCompList()), names.Count)
        Assert.Contains("Ctrl Test Co", names)
        Assert.DoesNotContain("Ctrl Test Co Deleted", names)
        ' 1 is what CheckConnectionType returns after the constructor chose MULTIUSER.
        Assert.Equal(1, login.CheckConnectionType())
        ' No activation on this machine: no registration year of this decade, no client seat, and
        ' the exit check says to close.
        Assert.True(login.GetRegYearMU() < 2020)
        Assert.False(login.IfValidClient("PC-CTRL-TEST", False))
        Dim hours As Long = 5
        ' hours goes in as 5 and must come back as 0, which shows the call writes it back through
        ' its argument.
        Assert.True(login.IsExitApplication("PC-CTRL-TEST", True, hours, "ANY"))
        Assert.Equal(0L, hours)
    End Sub

    <Fact>
    Public Sub Job2_SetsUpTheDatabasesAndPassesAnUpdateThroughTheServer()
        Dim setup As New CTRL_DataBaseSetup
        Assert.True(setup.CheckConnectionMain("127.0.0.1", "TdsMain"))
        Assert.True(setup.CheckConnectionComp(Org, FYear))
        ' "_none" has no company database, so the check fails instead of throwing.
        Assert.False(setup.CheckConnectionComp("_none", FYear))
        ' Client and server read the same revision file here (the server runs in this process).
        ' The path is joined as the code joins it (the test host gives BaseDirectory no closing slash).
        Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Config")
        File.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Config\Web-e-TDS45.xml", "<Rev><TDSversion>4.5</TDSversion><DALC>12</DALC></Rev>")
        ' The revision fields are joined with "||": 4.5 from TDSversion, 12 from DALC, then four
        ' empty fields for elements the file lacks.
        Assert.Equal("4.5||12||||||||", setup.ClientRevionNumber())
        Assert.Equal(setup.ClientRevionNumber(), setup.ServerRevionNumber())
        Dim update As Byte() = Text.Encoding.ASCII.GetBytes("<Rev><DALC>13</DALC></Rev>")
        ' The update goes to the server under the same file name, so it replaces the file written
        ' above, and reading it back must return the same bytes.
        Assert.True(setup.TranserLatestFileToServer(update, "Web-e-TDS45.xml"))
        Assert.Equal(update, setup.GetLatestFileFromServer("Web-e-TDS45.xml"))
        Assert.Null(setup.GetLatestFileFromServer("missing.dll"))
        ' The machine name passed here is what ends up in local.dll in the base folder.
        setup.StartServerUpdate("PC-CTRL-TEST")
        Assert.Equal("PC-CTRL-TEST", File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "local.dll")))
        Assert.True(setup.IsActiveServer())
    End Sub

    <Fact>
    Public Sub Job3_RunsRawSqlAndPackedQueries()
        Dim general As New CTRL_General
        ' One row goes in through the single-statement path and one through the list path; the
        ' count of 2 comes back as a Long.
        Assert.True(general.ExecuteNonQuery("INSERT INTO individual (ID, HeadName, Level) VALUES ('301', 'Raw', '1')", FYear, Comp))
        Assert.True(general.ExecuteNonQueryMultipleNew(New ArrayList From {"INSERT INTO individual (ID, HeadName, Level) VALUES ('302', 'Raw', '1')"}, FYear, Comp))
        Assert.Equal(2L, general.ExecuteScalar("SELECT COUNT(*) FROM individual WHERE HeadName = 'Raw'", FYear, Comp))
        Dim queries As New CTRL_GetDataSet
        ' ORDER BY ID puts '301' first, so the row at index 1 is '302'.
        Dim ds As DataSet = queries.GetDataSetAll(New Dictionary(Of String, String) From {{"Raw", "SELECT * FROM individual WHERE HeadName = 'Raw' ORDER BY ID"}}, FYear, "Raw", Comp)
        Assert.Equal("302", ds.Tables("Raw").Rows(1)("ID"))
        ' With two matching rows, the arguments 1 and 5 give back one row, in a table named "P".
        Assert.Equal(1, queries.GetDataPaging("SELECT * FROM individual WHERE HeadName = 'Raw'", FYear, 1, 5, "P", Comp).Tables("P").Rows.Count)
        Assert.Equal(2, queries.GetDataSet("SELECT * FROM individual WHERE HeadName = 'Raw'", FYear, "R", Comp).Tables("R").Rows.Count)
    End Sub

    <Fact>
    Public Sub Job4_ReadsFromAnOutsideDatabase()
        ' The stored query uses the placeholders #TAN# and #FYEAR#, and it is filed under query
        ' type 26Q and package Books.
        Run(Comp, "INSERT INTO importquerydetail (QueryType, PackageName, Query) VALUES ('26Q', 'Books', 'SELECT ''#TAN#'' AS Tan, ''#FYEAR#'' AS Yr')")
        Dim outside As New CTRL_CommonConnection
        Dim conn As String = "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;Database=" & Comp
        ' The success message is compared to the exact text the method returns, spelling included.
        Assert.Equal("Connection Established Successfull !!", outside.TestConnection("MySQL", conn))
        ' Index 0 holds the TAN, 1 the year, 4 the query type and 5 the package. The values that
        ' come back show that the placeholders were replaced with 0 and 1.
        Dim ds As DataSet = outside.GetDataFromOthers("MySQL", conn, {Tan, "2024", "", "", "26Q", "Books", "", ""}, FYear, Comp)
        Assert.Equal(Tan, ds.Tables(0).Rows(0)("Tan"))
        Assert.Equal("2024", ds.Tables(0).Rows(0)("Yr"))
    End Sub

    <Fact>
    Public Sub Job5_SavesAndReadsTheMasters()
        Dim company As New CTRL_mstCompany
        company.Data_mstCompany.OrgName = "Ctrl Test Ltd"
        company.Data_mstCompany.TANNo = Tan
        company.Data_mstCompany.IsCompDel = 1
        company.addmstCompany()
        company.Data_MstCompanyExt.MinistryCode = "12"
        company.addmstCompanyExt()
        ' The company master and its extension row both go into TdsMain, not into the company
        ' database.
        Assert.True(company.Insert(FYear, "TdsMain"))
        Dim saved As New CTRL_mstCompany
        ' Several rows can carry this TAN, so the newest id is the one just inserted.
        saved.getData(CInt(Scalar("TdsMain", "SELECT MAX(id) FROM mstCompany WHERE TANNo = @0", Tan)), "TdsMain")
        Assert.Equal(Tan, saved.Data_mstCompany.TANNo)
        Assert.Equal("12", saved.Data_MstCompanyExt.MinistryCode)

        Dim employee As New CTRL_mstEmployee
        employee.Data_mstEmployee.strEmpName = "Asha Rao"
        employee.Data_mstEmployee.strPAN = "ABCPR1234K"
        employee.Data_mstEmployee.dtpDOB = #7/5/1991#
        employee.addmstEmployee()
        employee.Data_mstEmployeeExt.EmailID = "asha@example.com"
        employee.Data_mstEmployeeExt.dtpDOJActual = #7/5/2021#
        ' Each add call comes after its Data_ record is filled and before Insert; every master in
        ' these tests follows that order.
        employee.addmstEmployeeExt()
        Assert.True(employee.Insert(FYear, Comp))
        ' The highest employee id is taken as the row just inserted, and getData reads it back by
        ' that id.
        Dim id As Integer = employee.GetEmployeeMaxID(FYear, Comp)
        Dim read As New CTRL_mstEmployee
        read.getData(FYear, id, Comp)
        Assert.Equal("ABCPR1234K", read.Data_mstEmployee.strPAN)
        Assert.Equal("asha@example.com", read.Data_mstEmployeeExt.EmailID)
        ' Both dates are compared together, so the date of birth and the date of joining must each
        ' survive the round trip.
        Assert.Equal({#7/5/1991#, #7/5/2021#}, {read.Data_mstEmployee.dtpDOB, read.Data_mstEmployeeExt.dtpDOJActual})

        Dim party As New CTRL_mstParty
        party.Data_mstParty.ID = 41
        ' The ampersand must reach the table unchanged, which the grid check below confirms.
        party.Data_mstParty.PName = "Acme & Sons"
        party.Data_mstParty.PANNo = "AAACA1234A"
        party.addmstParty()
        party.Data_mstPartyExt.PartyId = 41
        party.addmstPartyExt()
        Assert.True(party.Insert(FYear, Comp))
        Dim parties As New CTRL_mstParty
        parties.getData(FYear, 41, Comp)
        ' Counts come back as Double, so one party is 1.0.
        Assert.Equal(1.0, parties.CountmstParty())
        ' The list as a table, for the grids of the client.
        Dim table As DataTable = parties.mstPartyToDataSet().Tables("mstParty")
        Assert.Equal("Acme & Sons", table.Rows.Cast(Of DataRow).Single()("PName"))
        Assert.Equal("AAACA1234A", table.Rows(0)("PANNo"))
    End Sub

    <Fact>
    Public Sub Job5_StagingRowOfAnUnknownCompanyIsRefused()
        Dim staged As New DataTable
        For Each column As String In {"ID", "Tan", "Fyear", "PAN", "DeducteeName", "Section", "DocumentNo", "IsModified"}
            staged.Columns.Add(column)
        Next
        ' Every staged column is text. The TAN PNEZ00000Z belongs to no company, so this row must
        ' be refused.
        staged.Rows.Add("7", "PNEZ00000Z", "2024", "AAACA1234A", "Acme", "194C", "S-1", "N")
        Dim ds As New DataSet
        ds.Tables.Add(staged)
        Dim ids As New Text.StringBuilder
        Dim errors As DataTable = New CTRL_mstParty().InsertFromStagingByProc_New(ds, ids)
        ' The staged row's ID is still collected, with a trailing comma, even though the row
        ' fails.
        Assert.Equal("7,", ids.ToString)
        ' The error row carries the reason and the row's DocumentNo, so the client can tell which
        ' document was refused.
        Assert.Equal("Company Not Found.", errors.Rows(0)("Error"))
        Assert.Equal("S-1", errors.Rows(0)("DocumentNo"))
    End Sub

    <Fact>
    Public Sub Job5_MailsAnEmployeeTheFileItUploaded()
        ' Port 0 lets the system choose a free port, which is read back and passed to sendmessage
        ' as text.
        Dim listener As New TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim received As String = ""
        Dim server = Threading.Tasks.Task.Run(Sub() received = ServeOneMail(listener))
        Dim port As String = CType(listener.LocalEndpoint, Net.IPEndPoint).Port.ToString
        Dim employee As New CTRL_mstEmployee
        ' The attachment is first stored on the server under the name that sendmessage later
        ' attaches.
        Assert.True(employee.TransferAttachmentToServer(Text.Encoding.ASCII.GetBytes("form16"), "f16c.txt"))
        Assert.Equal("Success", employee.sendmessage("127.0.0.1", "tds@example.com", "asha@example.com", "Form 16", "attached", "f16c.txt", port, "", "no", ""))
        ' The wait is capped at 10 seconds, so a mail that never arrives fails the assertions
        ' rather than hanging the run.
        server.Wait(10000)
        listener.Stop()
        Assert.Contains("Subject: Form 16", received)
        Assert.Contains("f16c.txt", received)
    End Sub

    <Fact>
    Public Sub Job6_KeepsAnEmployeesSalaryHeads()
        Dim heads As New CTRL_MonthlyHeads
        ' Deleting employee 61's head 1 first means a rerun starts with no rows.
        heads.Delete(61, 1, FYear, Comp)
        ' Eleven monthly amounts of 10 and one of 25 sum to 135, the total; the only 25 is the
        ' twelfth amount pair, and it comes back as Dec.
        heads.Data_MonthlyHeads = New MonthlyHeads(61, 1, "2024-04-01", "2025-03-31", 10, 0, 10, 0, 10, 0, 10, 0, 10, 0, 10, 0, 10, 0, 10, 0, 10, 0, 10, 0, 10, 0, 25, 0, 135, 135, 0)
        heads.addMonthlyHeads()
        ' Twelve amounts of 5 sum to 60. The two rows share their key and dates, so they are told
        ' apart by their totals.
        heads.Data_MonthlyHeads = New MonthlyHeads(61, 1, "2024-04-01", "2025-03-31", 5, 0, 5, 0, 5, 0, 5, 0, 5, 0, 5, 0, 5, 0, 5, 0, 5, 0, 5, 0, 5, 0, 5, 0, 60, 60, 0)
        heads.addMonthlyHeads()
        heads.Insert(FYear, Comp)
        Dim read As New CTRL_MonthlyHeads
        read.getData(61, 1, FYear, Comp)
        ' Two rows are read. The first is current after getData, MoveNext succeeds once, and the
        ' third call returns False.
        Assert.Equal(2.0, read.CountMonthlyHeads())
        Dim rows As New List(Of MonthlyHeads) From {read.Data_MonthlyHeads}
        Assert.True(read.MoveNextMonthlyHeads())
        rows.Add(read.Data_MonthlyHeads)
        Assert.False(read.MoveNextMonthlyHeads())
        ' December is stored in the column Decc.
        Assert.Equal(25.0, rows.Single(Function(h) h.Tot = 135).Dec)
        Assert.Equal(5.0, rows.Single(Function(h) h.Tot = 60).Dec)
        read.Delete(61, 1, FYear, Comp)
        Dim gone As New CTRL_MonthlyHeads
        gone.getData(61, 1, FYear, Comp)
        ' A single Delete call removes both rows under employee 61, head 1.
        Assert.Equal(0.0, gone.CountMonthlyHeads())
    End Sub

    <Fact>
    Public Sub Job6_AnEmployeeWithoutGratuityOrHouseRentGetsNoneOfTheLastOnes()
        Dim gratuity As New CTRL_GratuityCalculator
        gratuity.Data_GratuityCalculator.Accesseeid = 63
        gratuity.Data_GratuityCalculator.GratuityRecd = 50000
        gratuity.addGratuityCalculator()
        gratuity.Insert(FYear, Comp)
        Dim rent As New CTRL_HRAMonthly
        rent.Data_HRAMonthly = New HRAMonthly With {.AssesseeID = 63, .HeadId = 4, .StartDate = #4/1/2024#, .TotRec = 90000}
        rent.addHRAMonthly()
        rent.Insert(FYear, Comp)
        ' One screen, first the employee with rows, then one without.
        Dim screen As New CTRL_GratuityCalculator
        screen.getData(63, 0, FYear, Comp)
        Assert.Equal(50000.0, screen.Data_GratuityCalculator.GratuityRecd)
        ' The same object is reused for employee 64, who has no rows. getData must reset the
        ' record to 0 rather than leave 50000 from employee 63.
        screen.getData(64, 0, FYear, Comp)
        Assert.Equal(0.0, screen.Data_GratuityCalculator.GratuityRecd)
        Dim rents As New CTRL_HRAMonthly
        rents.getData(63, 4, FYear, #4/1/2024#, Comp)
        Assert.Equal(90000.0, rents.Data_HRAMonthly.TotRec)
        ' The rent screen follows the same rule: employee 64 reads 0, not employee 63's 90000.
        rents.getData(64, 4, FYear, #4/1/2024#, Comp)
        Assert.Equal(0.0, rents.Data_HRAMonthly.TotRec)
    End Sub

    <Fact>
    Public Sub Job7_GathersWhatTheTaxComputationOfAnEmployeeNeeds()
        ' Head 10 is one of the company's own heads.
        Run(Comp, "INSERT INTO mstEmployee (SerialNo, strEmpName) VALUES (71, 'Vijay')", "INSERT INTO individual (ID, HeadName, Level) VALUES ('9', 'Perks', '2')",
            "INSERT INTO PreSalTDS (Accesseeid, Salary, TDS) VALUES (71, 90000, 900)", "INSERT INTO detSalTaxDeposit (EmpID, TaxPayment) VALUES (71, 400), (71, 600)",
            "INSERT INTO EmployeeTaxInformation (EmployeeId, TotalTax) VALUES (71, 1234)")
        Dim ds As DataSet = New CTRL_Computation().getComputationData(71, FYear, Comp)
        Assert.Equal("Vijay", ds.Tables("mstemployee").Rows(0)("strEmpName"))
        Assert.Equal(900.0, ds.Tables("PreSalTDS").Rows(0)("TDS"))
        ' The two deposits of 400 and 600 come back summed as 1000 in the table's first column.
        Assert.Equal(1000.0, ds.Tables("detSalTaxDeposit").Rows(0)(0))
        ' Heads in numeric order, not text order.
        Dim ordered = ds.Tables("individual1").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))).Where(Function(i) i = "9" OrElse i = "10").ToList()
        ' As text, "10" would sort before "9".
        Assert.Equal({"9", "10"}, ordered)
        ' The earlier result of the employee is cleared for the new computation.
        Assert.Equal(0L, Scalar(Comp, "SELECT COUNT(*) FROM EmployeeTaxInformation WHERE EmployeeId = 71"))
    End Sub

    <Fact>
    Public Sub Job8_RecordsDeductionsRatesAndLooksUpTheLists()
        Dim deduction As New CTRL_DetailOfTaxDed26
        deduction.Data_DetailOfTaxDed26.ID = 81
        deduction.Data_DetailOfTaxDed26.PartyId = 41
        deduction.Data_DetailOfTaxDed26.TaxSection = "194C"
        deduction.Data_DetailOfTaxDed26.AmountPaid = 50000
        deduction.Data_DetailOfTaxDed26.AmtOfTax = 1000
        deduction.addDetailOfTaxDed26()
        deduction.Insert(FYear, Comp)
        ' The row is read back straight from the table to confirm that Insert stored AmtOfTax.
        Assert.Equal(1000.0, Scalar(Comp, "SELECT AmtOfTax FROM DetailOfTaxDed26 WHERE ID = 81"))
        ' Read back by the key that Insert and Delete use.
        Dim stored As New CTRL_DetailOfTaxDed26
        stored.getData(81, 0, FYear, #4/1/2024#, Comp)
        Assert.Equal(1.0, stored.CountDetailOfTaxDed26())
        Assert.Equal(50000.0, stored.Data_DetailOfTaxDed26.AmountPaid)
        ' Detail26Q and Detail27Q each run the SQL they are given into a table of the name they
        ' are given.
        Dim ds As DataSet = New CTRL_Detail26Q().GetData("SELECT * FROM DetailOfTaxDed26 WHERE PartyId = 41", "D26", FYear, Comp)
        Assert.Equal(50000.0, ds.Tables("D26").Rows(0)("AmountPaid"))
        Assert.Single(New CTRL_Detail27Q().GetData("SELECT * FROM DetailOfTaxDed26 WHERE ID = 81", "D27", FYear, Comp).Tables("D27").Rows)
        ' Delete takes the same four-part key as the getData call above.
        deduction.Delete(81, 0, FYear, #4/1/2024#, Comp)
        Assert.Equal(0L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed26 WHERE ID = 81"))

        Dim rate As New CTRL_PartySpecialRate
        rate.Data_PartySpecialRate.PartyID = 41
        rate.Data_PartySpecialRate.SectionName = "194C"
        rate.Data_PartySpecialRate.SpecialRate = 0.5
        rate.addPartySpecialRate()
        rate.Insert(FYear, Comp)
        Dim rates As New CTRL_PartySpecialRate
        rates.getData(FYear, Comp)
        Assert.Equal(0.5, rates.Data_PartySpecialRate.SpecialRate)

        Dim cit As New CTRL_CITAddress
        cit.Data_CITAddress.City = "Pune"
        cit.Data_CITAddress.Jurisdiction = "CIT (TDS)"
        cit.addCITAddress()
        cit.Insert(FYear, Comp)
        Dim cits As New CTRL_CITAddress
        cits.getData("SELECT * FROM CITAddress WHERE City = 'Pune'", FYear, Comp)
        Assert.Equal("CIT (TDS)", cits.Data_CITAddress.Jurisdiction)

        ' Org.Substring(1, 3) turns "_ctrlt" into "ctr"; Prepare deletes that ministry code once
        ' per process, so repeated runs do not collect duplicates.
        Run("TdsMain", "INSERT INTO Ministry (Code, MinistryName) VALUES ('" & Org.Substring(1, 3) & "', 'Ctrl Test Ministry')")
        Dim ministries As New CTRL_Ministry
        ministries.getData("TdsMain")
        Dim names As New List(Of String)
        ' The current ministry is read before MoveNextMinistry advances, so the first row is
        ' collected too.
        Do
            names.Add(ministries.Data_Ministry.MinistryName)
        Loop While ministries.MoveNextMinistry()
        Assert.Contains("Ctrl Test Ministry", names)
    End Sub
End Class
