' Jobs 3 to 10 through the remoting facade that 012_BLL and 019_GalroDor use.
<Collection("DALC database")>
Public Class JobTests
    Private ReadOnly Remote As New GetRemoteClassObject

    Public Sub New()
        Prepare()
    End Sub

    <Fact>
    Public Sub InsertsReadsAndDeletesASalaryHead()
        Remote.DALC_DeleteProfessionalTax(81, 9, FYear, Comp)
        Dim tax As New ProfessionalTax(81, 9, "2024-04-01", "2025-03-31", 200, 200, 200, 200, 200, 200, 200, 200, 200, 200, 200, 300, 2500, 0)
        Remote.DALC_InsertProfessionalTax(FYear, New ArrayList From {tax}, Comp)
        ' The field "Dec" is stored in the column Decc.
        Assert.Equal(300.0, Scalar(Comp, "SELECT Decc FROM ProfessionalTax WHERE AssesseeID = 81"))
        Dim rows As ArrayList = Remote.DALC_GetDataProfessionalTax(81, 9, FYear, Comp)(0)
        Assert.Equal(2500.0, DirectCast(rows(0), ProfessionalTax).Tot)
        Assert.Equal(300.0, DirectCast(rows(0), ProfessionalTax).Dec)
        Remote.DALC_DeleteProfessionalTax(81, 9, FYear, Comp)
        Assert.Empty(Remote.DALC_GetDataProfessionalTax(81, 9, FYear, Comp)(0))
    End Sub

    <Fact>
    Public Sub FormHelperReadsOnlyTheRowsOfTheYear()
        Remote.DALC_DeleteProfessionalTax(82, 9, FYear, Comp)
        Remote.DALC_InsertProfessionalTax(FYear, New ArrayList From {
            New ProfessionalTax(82, 9, "2024-04-01", "2025-03-31", 0, 0, 0, 200, 0, 0, 0, 0, 0, 0, 0, 0, 200, 0),
            New ProfessionalTax(82, 9, "2023-04-01", "2024-03-31", 0, 0, 0, 150, 0, 0, 0, 0, 0, 0, 0, 0, 150, 0)}, Comp)
        Dim ds As DataSet = Remote.DALC_getDataProfessionalTax1(82, 9, FYear, Comp)
        Assert.Equal(1, ds.Tables("ProfessionalTax").Rows.Count)
        Assert.Equal(200.0, ds.Tables("ProfessionalTax").Rows(0)("Apr"))
    End Sub

    <Fact>
    Public Sub SavesAndReadsAPartyMasterAndTheLookups()
        Dim party As New Entity_mstParty With {.ID = 501, .PName = "Acme & Sons", .PANNo = "AAACA1234A"}
        Dim bank As New Entity_mstPartyExt With {.PartyId = 501}
        Assert.True(Remote.DALC_InsertmstParty(FYear, New ArrayList From {party}, New ArrayList From {bank}, Comp))
        Dim stored As ArrayList = Remote.DALC_GetDatamstParty(FYear, 501, Comp)
        Assert.Equal("Acme & Sons", DirectCast(stored(0)(0), Entity_mstParty).PName)
        Assert.Single(stored(1))
        Dim company As New mstCompany With {.OrgName = "DALC Test Co", .TANNo = "PNED97002E", .IsCompDel = 1}
        Assert.True(Remote.DALC_InsertmstCompany(FYear, New ArrayList From {company}, New ArrayList From {New MstCompanyExt With {.MinistryCode = "12"}}, "TdsMain"))
        Dim newId As Integer = CInt(Scalar("TdsMain", "SELECT MAX(id) FROM mstCompany WHERE TANNo = @0", "PNED97002E"))
        Dim saved As ArrayList = Remote.DALC_GetDatamstCompany(newId, "TdsMain")
        Assert.Equal("PNED97002E", DirectCast(saved(0)(0), mstCompany).TANNo)
        Assert.Equal("12", DirectCast(saved(1)(0), MstCompanyExt).MinistryCode)
        Dim states As ArrayList = Remote.DALC_GetDataStateCode("TdsMain")(0)
        Assert.Contains(states.Cast(Of StateCode), Function(s) s.Value("StateName") = "DALC Test State")
    End Sub

    <Fact>
    Public Sub PackedQueryListIsReadThroughBZip2()
        ' The way 012_BLL packs a query list: BinaryFormatter through a BZip2 stream.
        Dim queries As New Dictionary(Of String, String) From {{"Heads", "SELECT COUNT(*) AS N FROM HeadsTotal"}}
        Dim ds As DataSet = Remote.DALC_GetDataSetAll(Pack(queries), FYear, "Heads", Comp)
        Assert.Equal(1, ds.Tables("Heads").Rows.Count)
        ' TdsMain is read through its own path, with the same queries.
        Dim main As DataSet = Remote.DALC_GetDataSetAll(Pack(New Dictionary(Of String, String) From {{"S", "SELECT * FROM StateCode WHERE StateCode = 97"}}), FYear, "S", "TdsMain")
        Assert.Equal(1, main.Tables("S").Rows.Count)
    End Sub

    Private Shared Function Pack(ByVal queries As Dictionary(Of String, String)) As Byte()
        Dim ms As New MemoryStream
        Dim zip As New Web.Ziper.BZip2.WebBinaryZipOutStream(ms)
        Call New BinaryFormatter().Serialize(zip, queries)
        zip.Close()
        Return ms.ToArray
    End Function

    <Fact>
    Public Sub ImportsDeducteesFromStagingAndReportsBadRows()
        Run("tdsstaging", "INSERT INTO tds_24Deductee (EmployeeName, PAN, Tan, Fyear, DateofPayment, GrossAmount, TDS, Surcharge, ECess, TotalTaxDeducted, DocumentNo) VALUES " &
            "('Ravi Kumar', 'ABCPK1234L', 'PNED97001E', 2024, 20240515, 50000, 5000, 0, 200, 5200, 'D-1'), ('Bad Total', 'ABCPB1234L', 'PNED97001E', 2024, 20240515, 50000, 5000, 0, 200, 9999, 'D-2'), ('Short Pan', 'ABC12', 'PNED97001E', 2024, 20240515, 1, 1, 0, 0, 1, 'D-3')")
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_24Deductee WHERE Tan = 'PNED97001E'", FYear, "Staging", "tdsstaging")
        Dim ids As New Text.StringBuilder
        Dim errors As DataTable = New DALC_mstParty().Insert24QDeducteeStagingByProc_New(ds, ids)
        Assert.Equal(3, ids.ToString.Split(","c).Length - 1)
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM mstEmployee WHERE strPAN = 'ABCPK1234L'"))
        Assert.Equal(5200.0, Scalar(Comp, "SELECT TotalTax FROM salarydeducteeonly WHERE DocumentNo = 'D-1'"))
        Assert.Equal(5.0, Scalar(Comp, "SELECT MonthofPayment FROM salarydeducteeonly WHERE DocumentNo = 'D-1'"))
        Assert.Equal("Invalid Total Tax Deducted Amount.", errors.Select("DocumentNo = 'D-2'")(0)("Error"))
        Assert.StartsWith("PAN Not In Proper Structure", errors.Select("DocumentNo = 'D-3'")(0)("Error").ToString)
        ' The same document sent again, unmodified, is refused.
        Dim again As DataTable = New DALC_mstParty().Insert24QDeducteeStagingByProc_New(ds, New Text.StringBuilder)
        Assert.Equal("Deduction already exist In database.", again.Select("DocumentNo = 'D-1'")(0)("Error"))
    End Sub

    <Fact>
    Public Sub RefusesA27QStagingRowThatFailsValidation()
        Dim row As New GST_Push27PartyMaster With {.ID = 7, .Tan = "PNED97001E", .Fyear = FYear, .DeducteeName = "Non Resident", .PAN = "PANNOTAVBL", .DocumentNo = "Q-1", .PaymentDate = 20240610}
        Dim errors As List(Of Push_ErrorList) = New DALC_mstParty().Insert27FromStagingByProc(New List(Of GST_Push27PartyMaster) From {row})
        Assert.Equal("Q-1", errors.Single.DocumentNo)
        Assert.Contains("Invalid Section.", errors.Single.ErrorMessage)
    End Sub

    <Fact>
    Public Sub ImportsFromAnOutsideMySqlDatabase()
        Assert.Equal("Connection Established Successfull !!", Remote.TestConnection("MySQL", "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;Database=" & Comp))
        Assert.StartsWith("Failed !!", Remote.TestConnection("Oracle", "Data Source=orcl"))
        Dim ds As DataSet = Remote.GetDataFromOthers("MySQL", "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;Database=" & Comp, {"PNED97001E", "2024", "", "", "26Q", "Books", "", ""}, FYear, Comp)
        Assert.Equal("PNED97001E", ds.Tables(0).Rows(0)("Tan"))
        Assert.Empty(Remote.GetDataFromOthers("MySQL", "Server=127.0.0.1", {"x", "2024", "", "", "24Q", "Books", "", ""}, FYear, Comp).Tables)
    End Sub

    <Fact>
    Public Sub LicenceChecksRefuseWithoutAnActivation()
        Dim login As New DALC_Login
        Assert.Equal(2014, Remote.DALC_login_GetRegYearMU())
        Assert.False(login.IfValidClient("PC-DALC-TEST", False))
        Dim hours As Long = 5
        Assert.True(Remote.IsExitApplication("PC-DALC-TEST", True, hours, "ANY"))
        Assert.Equal(0L, hours)
        Dim year As Double = 2024, users As Integer = 9
        Remote.ReadRegistrationInfo(year, users, "", "ANY")
        Assert.Equal(0.0, year)
        Assert.Throws(Of System.Resources.MissingManifestResourceException)(Function() New WebExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType())
    End Sub

    <Fact>
    Public Sub LiveUpdateFilesGoInAndComeBackButNotOutsideTheirFolder()
        Dim setup As DALC_DataBaseSetup = Remote.GetObject_DALC_DataBaseSetup()
        Assert.True(setup.TransferLatestFileToServer(New Byte() {1, 2, 3}, "Web-e-TDS45.xml"))
        Assert.Equal(New Byte() {1, 2, 3}, setup.GetLatestFileFromServer("Web-e-TDS45.xml"))
        Assert.False(setup.TransferLatestFileToServer(New Byte() {9}, "..\..\escape.dll"))
        Assert.Null(setup.GetLatestFileFromServer("..\..\DALC.dll"))
    End Sub

    <Fact>
    Public Sub MailGoesThroughTheSmtpRelaySetting()
        Dim listener As New TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim received As String = ""
        Dim server = Threading.Tasks.Task.Run(Sub() received = ServeOneMail(listener))
        Dim port As String = CType(listener.LocalEndpoint, Net.IPEndPoint).Port.ToString
        Assert.True(Remote.TransferAttachmentToServer_Dalc(Text.Encoding.ASCII.GetBytes("form16"), "f16.txt"))
        Assert.Equal("Success", Remote.sendmessage_Dalc("127.0.0.1", "tds@example.com", "emp@example.com", "Form 16", "attached", "f16.txt", port, "", "no", ""))
        server.Wait(10000)
        listener.Stop()
        Assert.Contains("Subject: Form 16", received)
        Assert.Contains("f16.txt", received)
        Assert.NotEqual("Success", Remote.sendmessage_Dalc("127.0.0.1", "tds@example.com", "emp@example.com", "x", "y", "", port, "", "no", ""))
    End Sub
End Class
