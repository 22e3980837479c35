' Jobs 3 to 10 through the remoting facade that 012_BLL and 019_GalroDor use.
<Collection("DALC database")>
Public Class JobTests
    ''' <summary>
    ''' Each test instance gets its own facade object. The database state is shared through Prepare.
    ''' </summary>
    Private ReadOnly Remote As New GetRemoteClassObject

    Public Sub New()
        Prepare()
    End Sub

    <Fact>
    Public Sub InsertsReadsAndDeletesASalaryHead()
        ' The delete runs before the insert, so a row left by a failed run does not double the
        ' counts.
        Remote.DALC_DeleteProfessionalTax(81, 9, FYear, Comp)
        ' The twelve amounts follow calendar order from January. The fourth goes to Apr and the
        ' twelfth, 300, to Dec. 2500 is their total: eleven 200s plus 300.
        Dim tax As New ProfessionalTax(81, 9, "2024-04-01", "2025-03-31", 200, 200, 200, 200, 200, 200, 200, 200, 200, 200, 200, 300, 2500, 0)
        Remote.DALC_InsertProfessionalTax(FYear, New ArrayList From {tax}, Comp)
        ' The field "Dec" is stored in the column Decc.
        Assert.Equal(300.0, Scalar(Comp, "SELECT Decc FROM ProfessionalTax WHERE AssesseeID = 81"))
        ' Each getter returns a list whose first item is the list of entity rows.
        Dim rows As ArrayList = Remote.DALC_GetDataProfessionalTax(81, 9, FYear, Comp)(0)
        Assert.Equal(2500.0, DirectCast(rows(0), ProfessionalTax).Tot)
        Assert.Equal(300.0, DirectCast(rows(0), ProfessionalTax).Dec)
        Remote.DALC_DeleteProfessionalTax(81, 9, FYear, Comp)
        ' After the delete, the getter gives an empty row list, not Nothing.
        Assert.Empty(Remote.DALC_GetDataProfessionalTax(81, 9, FYear, Comp)(0))
    End Sub

    <Fact>
    Public Sub DeletesTheHeadOptionsOfOneHeadOnly()
        Run(Comp, "DELETE FROM HeadOptions WHERE AssesseeId = 83")
        Remote.DALC_InsertHeadOptions(FYear, New ArrayList From {New HeadOptions(83, 5, True), New HeadOptions(83, 6, False)}, Comp)
        ' The delete takes assessee and head, so head 6 of the same assessee stays.
        Remote.DALC_DeleteHeadOptions(83, 5, FYear, Comp)
        Assert.Empty(Remote.DALC_GetDataHeadOptions(83, 5, FYear, Comp)(0))
        Assert.Single(Remote.DALC_GetDataHeadOptions(83, 6, FYear, Comp)(0))
    End Sub

    <Fact>
    Public Sub DeletingThePerksOfOneHeadKeepsTheOtherHeads()
        Run(Comp, "DELETE FROM MultiPerks WHERE AssesseeId = 83")
        Remote.DALC_InsertMultiPerks(FYear, New ArrayList From {
            New MultiPerks With {.AssesseeId = 83, .HeadId = 1, .AStartDate = #4/1/2025#, .AEndDate = #3/31/2026#, .Taxable = 100},
            New MultiPerks With {.AssesseeId = 83, .HeadId = 2, .AStartDate = #4/1/2025#, .AEndDate = #3/31/2026#, .Taxable = 200}}, Comp)
        ' The delete is keyed by assessee, head, year and start date. Head 2 keeps its row.
        Remote.DALC_DeleteMultiPerks(83, 1, FYear, #4/1/2025#, Comp)
        Assert.Empty(Remote.DALC_GetDataMultiPerks(83, 1, FYear, #4/1/2025#, Comp)(0))
        Dim kept As ArrayList = Remote.DALC_GetDataMultiPerks(83, 2, FYear, #4/1/2025#, Comp)(0)
        Assert.Equal(200.0, kept.Cast(Of MultiPerks).Single.Taxable)
    End Sub

    <Fact>
    Public Sub SavesAndReadsBackMedicalClaimsAndMotorCycles()
        Run(Comp, "DELETE FROM MedicalInIndia WHERE AssesseeId = 84", "DELETE FROM MotorCycle WHERE AssesseeId = 85")
        Dim claim As New MedicalInIndia With {.AssesseeId = 84, .HeadId = 3, .AStartDate = #4/1/2024#, .AEndDate = #3/31/2025#, .GovtHospital = 500}
        ' This insert reports success as a Boolean.
        Assert.True(Remote.DALC_InsertMedicalInIndia(FYear, New ArrayList From {claim}, Comp))
        Dim claims As ArrayList = Remote.DALC_GetDataMedicalInIndia(84, 3, FYear, #4/1/2024#, Comp)(0)
        Assert.Equal(500.0, claims.Cast(Of MedicalInIndia).Single.GovtHospital)
        ' The start date comes back as the same Date that was saved.
        Assert.Equal(#4/1/2024#, claims.Cast(Of MedicalInIndia).Single.AStartDate)
        ' The MotorCycle table names the column Usage1.
        Dim bike As New MotorCycle With {.AssesseeId = 85, .AStartDate = #4/1/2024#, .AEndDate = #3/31/2025#, .Usage = "Official", .Taxable = 700}
        Remote.DALC_InsertMotorCycle(FYear, New ArrayList From {bike}, Comp)
        ' The bike is read back by assessee, year and start date.
        Dim bikes As ArrayList = Remote.DALC_GetDataMotorCycle(85, 3, FYear, #4/1/2024#, Comp)(0)
        Assert.Equal("Official", bikes.Cast(Of MotorCycle).Single.Usage)
    End Sub

    <Fact>
    Public Sub ASaveThatStopsPartwayIsReportedToTheCaller()
        Run(Comp, "DELETE FROM ThreeColumns WHERE AssesseeID = 86")
        ' A record of another kind in the middle: the first row is written, the save stops there.
        Dim heads As New ArrayList From {New ThreeColumns With {.AssesseeID = 86, .HeadId = 1, .StartDate = #4/1/2025#}, New HeadsTotal, New ThreeColumns With {.AssesseeID = 86, .HeadId = 2, .StartDate = #4/1/2025#}}
        ' The cast fails on the second item. The first ThreeColumns row has already been written,
        ' and the exception reaches the caller.
        Assert.Throws(Of InvalidCastException)(Function() Remote.DALC_InsertThreeColumns(FYear, heads, Comp))
        ' Exactly head 1's row is stored. Head 2, which came after the bad item, was never
        ' written.
        Assert.Single(Remote.DALC_GetDataThreeColumns(86, 1, FYear, #4/1/2025#, Comp)(0))
        ' A company whose database is not on the server.
        Dim pension As New ArrayList From {New Commuted_pension With {.AssesseeId = 86, .pension = 1000}}
        ' A company whose database does not exist gives the driver's MySqlException to the caller,
        ' not a False result.
        Assert.Throws(Of MySqlException)(Function() Remote.DALC_InsertCommuted_pension(FYear, pension, "tdscomp_dalct_none"))
        ' A monthly deduction list that holds a record of another kind.
        Assert.Throws(Of InvalidCastException)(Function() Remote.DALC_InsertMonthlyDedHead(FYear, New ArrayList From {New HeadsTotal}, Comp))
    End Sub

    <Fact>
    Public Sub DeletesTheCommutedPensionOfTheYearBeforeItIsSavedAgain()
        Run(Comp, "DELETE FROM Commuted_pension WHERE AssesseeId = 87")
        ' Commuted_pension takes the start date as the number 20250401. The delete below passes it
        ' as a Date.
        Remote.DALC_InsertCommuted_pension(FYear, New ArrayList From {New Commuted_pension With {.AssesseeId = 87, .AStartDate = 20250401, .pension = 1000}}, Comp)
        ' Head 0 is passed, and the row for the year's start date is removed.
        Assert.True(Remote.DALC_DeleteCommuted_pension(87, 0, FYear, #4/1/2025#, Comp))
        Assert.Equal(0L, Scalar(Comp, "SELECT COUNT(*) FROM Commuted_pension WHERE AssesseeId = 87"))
    End Sub

    <Fact>
    Public Sub FormHelperReadsOnlyTheRowsOfTheYear()
        Remote.DALC_DeleteProfessionalTax(82, 9, FYear, Comp)
        Remote.DALC_InsertProfessionalTax(FYear, New ArrayList From {
            New ProfessionalTax(82, 9, "2024-04-01", "2025-03-31", 0, 0, 0, 200, 0, 0, 0, 0, 0, 0, 0, 0, 200, 0),
            New ProfessionalTax(82, 9, "2023-04-01", "2024-03-31", 0, 0, 0, 150, 0, 0, 0, 0, 0, 0, 0, 0, 150, 0)}, Comp)
        ' Two rows are stored for assessee 82 and head 9, one in 2023 and one in 2024. Only the
        ' FYear row comes back.
        Dim ds As DataSet = Remote.DALC_getDataProfessionalTax1(82, 9, FYear, Comp)
        Assert.Equal(1, ds.Tables("ProfessionalTax").Rows.Count)
        ' The 2024 row's fourth amount, 200, is its Apr.
        Assert.Equal(200.0, ds.Tables("ProfessionalTax").Rows(0)("Apr"))
    End Sub

    <Fact>
    Public Sub SavesAndReadsAPartyMasterAndTheLookups()
        ' The ampersand in the name must come back unchanged.
        Dim party As New Entity_mstParty With {.ID = 501, .PName = "Acme & Sons", .PANNo = "AAACA1234A"}
        Dim bank As New Entity_mstPartyExt With {.PartyId = 501}
        ' The party and its extension list are saved in one call.
        Assert.True(Remote.DALC_InsertmstParty(FYear, New ArrayList From {party}, New ArrayList From {bank}, Comp))
        ' The result holds the party rows first, then the extension rows.
        Dim stored As ArrayList = Remote.DALC_GetDatamstParty(FYear, 501, Comp)
        Assert.Equal("Acme & Sons", DirectCast(stored(0)(0), Entity_mstParty).PName)
        Assert.Single(stored(1))
        Dim company As New mstCompany With {.OrgName = "DALC Test Co", .TANNo = "PNED97002E", .IsCompDel = 1}
        ' Passing "TdsMain" as the company writes to the main database.
        Assert.True(Remote.DALC_InsertmstCompany(FYear, New ArrayList From {company}, New ArrayList From {New MstCompanyExt With {.MinistryCode = "12"}}, "TdsMain"))
        ' The new id is found by TAN rather than taken from the insert, because the id sent in the
        ' entity is not used.
        Dim newId As Integer = CInt(Scalar("TdsMain", "SELECT MAX(id) FROM mstCompany WHERE TANNo = @0", "PNED97002E"))
        Dim saved As ArrayList = Remote.DALC_GetDatamstCompany(newId, "TdsMain")
        Assert.Equal("PNED97002E", DirectCast(saved(0)(0), mstCompany).TANNo)
        Assert.Equal("12", DirectCast(saved(1)(0), MstCompanyExt).MinistryCode)
        Dim states As ArrayList = Remote.DALC_GetDataStateCode("TdsMain")(0)
        ' State rows expose their columns through Value. The row Prepare inserted must be among
        ' them.
        Assert.Contains(states.Cast(Of StateCode), Function(s) s.Value("StateName") = "DALC Test State")
    End Sub

    <Fact>
    Public Sub PackedQueryListIsReadThroughBZip2()
        ' The way 012_BLL packs a query list: BinaryFormatter through a BZip2 stream.
        Dim queries As New Dictionary(Of String, String) From {{"Heads", "SELECT COUNT(*) AS N FROM HeadsTotal"}}
        ' The last two arguments name the table to fill and the database. The table comes back
        ' under the name the packed query was keyed by.
        Dim ds As DataSet = Remote.DALC_GetDataSetAll(Pack(queries), FYear, "Heads", Comp)
        Assert.Equal(1, ds.Tables("Heads").Rows.Count)
        ' TdsMain is read through its own path, with the same queries.
        Dim main As DataSet = Remote.DALC_GetDataSetAll(Pack(New Dictionary(Of String, String) From {{"S", "SELECT * FROM StateCode WHERE StateCode = 97"}}), FYear, "S", "TdsMain")
        Assert.Equal(1, main.Tables("S").Rows.Count)
    End Sub

    ''' <summary>
    ''' The dictionary is serialized into the BZip2 stream, the form the facade unpacks.
    ''' </summary>
    Private Shared Function Pack(ByVal queries As Dictionary(Of String, String)) As Byte()
        Dim ms As New MemoryStream
        Dim zip As New ICSharpCode.SharpZipLib.BZip2.BZip2OutputStream(ms)
        Call New BinaryFormatter().Serialize(zip, queries)
        ' Closing the BZip2 stream writes its last block before the bytes are taken. Without the
        ' close, the data would be cut off.
        zip.Close()
        Return ms.ToArray
    End Function

    <Fact>
    Public Sub ImportsDeducteesFromStagingAndReportsBadRows()
        ' Four rows. D-1 is consistent: 5000 TDS + 0 surcharge + 200 cess = 5200. D-2 states 9999
        ' against the same 5200. D-3 has a five-character PAN. D-4 has payment date 0.
        Run("tdsstaging", "INSERT INTO tds_24Deductee (EmployeeName, PAN, Tan, Fyear, DateofPayment, GrossAmount, TDS, Surcharge, ECess, TotalTaxDeducted, DocumentNo) VALUES " &
            "('Ravi Kumar', 'ABCPK1234L', 'PNED97001E', 2024, 20240515, 50000, 5000, 0, 200, 5200, 'D-1'), ('Bad Total', 'ABCPB1234L', 'PNED97001E', 2024, 20240515, 50000, 5000, 0, 200, 9999, 'D-2'), ('Short Pan', 'ABC12', 'PNED97001E', 2024, 20240515, 1, 1, 0, 0, 1, 'D-3'), " &
            "('No Date', 'ABCPN1234L', 'PNED97001E', 2024, 0, 100, 10, 0, 0, 10, 'D-4')")
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_24Deductee WHERE Tan = 'PNED97001E'", FYear, "Staging", "tdsstaging")
        Dim ids As New Text.StringBuilder
        Dim errors As DataTable = New DALC_mstParty().Insert24QDeducteeStagingByProc_New(ds, ids)
        ' Each handled row's ID is appended with a comma after it. Four IDs give four commas, so
        ' the split yields five parts.
        Assert.Equal(4, ids.ToString.Split(","c).Length - 1)
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM mstEmployee WHERE strPAN = 'ABCPK1234L'"))
        Assert.Equal(5200.0, Scalar(Comp, "SELECT TotalTax FROM salarydeducteeonly WHERE DocumentNo = 'D-1'"))
        ' The month is taken from the payment date: 20240515 gives 5.
        Assert.Equal(5.0, Scalar(Comp, "SELECT MonthofPayment FROM salarydeducteeonly WHERE DocumentNo = 'D-1'"))
        ' The errors table has one row per refused document, keyed by DocumentNo.
        Assert.Equal("Invalid Total Tax Deducted Amount.", errors.Select("DocumentNo = 'D-2'")(0)("Error"))
        Assert.StartsWith("PAN Not In Proper Structure", errors.Select("DocumentNo = 'D-3'")(0)("Error").ToString)
        Assert.Equal("Invalid Date of Payment.", errors.Select("DocumentNo = 'D-4'")(0)("Error"))
        ' The same document sent again, unmodified, is refused.
        Dim again As DataTable = New DALC_mstParty().Insert24QDeducteeStagingByProc_New(ds, New Text.StringBuilder)
        Assert.Equal("Deduction already exist In database.", again.Select("DocumentNo = 'D-1'")(0)("Error"))
    End Sub

    <Fact>
    Public Sub Imports24QSalaryDetailsFromStaging()
        Run("tdsstaging", "DELETE FROM tds_24partymaster WHERE Tan = 'PNED97001E'")
        Run("tdsstaging", "INSERT INTO tds_24partymaster (EmployeeName, PAN, Tan, Fyear, SalaryFromCurrentEmployer, TaxableIncome, IncomeTax, Cess, NetIncomeTax, DocumentNo, IsModified) VALUES " &
            "('Anil Rao', 'ABCPR1234K', 'PNED97001E', 2024, 800000, 725000, 40000, 1600, 41600, 'E-1', 'N')")
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_24partymaster WHERE Tan = 'PNED97001E'", FYear, "Staging", "tdsstaging")
        Dim errors As DataTable = New DALC_mstParty().Insert24FromStagingByProc_New(ds, New Text.StringBuilder)
        ' Joining the errors gives an empty string only when no row was refused. On failure, the
        ' message shows each one.
        Assert.Equal("", String.Join("|", errors.Rows.Cast(Of DataRow).Select(Function(r) r("DocumentNo") & ":" & r("Error"))))
        ' Net tax 41600 is the staged NetIncomeTax: 40000 income tax plus 1600 cess.
        Assert.Equal(41600.0, Scalar(Comp, "SELECT NetTaxPayble FROM form24Deductee WHERE DocumentNo = 'E-1'"))
    End Sub

    <Fact>
    Public Sub RefusesA27QStagingRowThatFailsValidation()
        Dim row As New GST_Push27PartyMaster With {.ID = 7, .Tan = "PNED97001E", .Fyear = FYear, .DeducteeName = "Non Resident", .PAN = "PANNOTAVBL", .DocumentNo = "Q-1", .PaymentDate = 20240610}
        ' This list-based 27Q import returns a list of errors instead of a table.
        Dim errors As List(Of Push_ErrorList) = New DALC_mstParty().Insert27FromStagingByProc(New List(Of GST_Push27PartyMaster) From {row})
        Assert.Equal("Q-1", errors.Single.DocumentNo)
        ' The row gives no Section, and validation reports it. The message can carry other errors
        ' as well.
        Assert.Contains("Invalid Section.", errors.Single.ErrorMessage)
    End Sub

    <Fact>
    Public Sub DirectImportAddsEverySectionOfAParty()
        Run(Comp, "DELETE FROM SectionDetail WHERE PartyId IN (SELECT ID FROM mstParty WHERE PANNo = 'AAACB1234C')", "DELETE FROM mstParty WHERE PANNo = 'AAACB1234C'", "DELETE FROM DetailOfTaxDed26 WHERE DocumentNo LIKE 'T-%'")
        Dim staged As New DataTable
        ' Columns without a type are strings, as in the staging tables.
        For Each column As String In {"ID", "Tan", "DeducteeName", "PAN", "Section", "CertificateNo", "Reason", "Sec194C", "Sec194I", "Sec194J", "DocumentNo", "IsModified"}
            staged.Columns.Add(column)
        Next
        ' Numbers typed as in tds_partymaster.
        For Each column As String In {"Fyear", "PaymentDate"} : staged.Columns.Add(column, GetType(Integer)) : Next
        For Each column As String In {"Rate", "PaymentAmount", "TDS", "Surcharge", "Cess", "TotalDeductedAmt"} : staged.Columns.Add(column, GetType(Decimal)) : Next
        ' One party in two sections: its second section is added on the import's second pass.
        staged.Rows.Add("41", "PNED97001E", "Builders Ltd", "AAACB1234C", "194C", "", "", "N", "N", "N", "T-1", "N", 2024, 20240610, 2, 10000, 200, 0, 0, 200)
        staged.Rows.Add("42", "PNED97001E", "Builders Ltd", "AAACB1234C", "194J", "", "", "N", "N", "N", "T-2", "N", 2024, 20240610, 10, 10000, 1000, 0, 0, 1000)
        Dim ds As New DataSet
        ds.Tables.Add(staged)
        Dim errors As DataTable = New DALC_mstParty().InsertFromStagingByProc_New(ds, New Text.StringBuilder, True)
        Assert.Equal("", String.Join("|", errors.Rows.Cast(Of DataRow).Select(Function(r) r("DocumentNo") & ":" & r("Error"))))
        ' Two section rows for the one party, one for 194C and one for 194J.
        Assert.Equal(2L, Scalar(Comp, "SELECT COUNT(*) FROM SectionDetail s JOIN mstParty p ON s.PartyId = p.ID WHERE p.PANNo = 'AAACB1234C'"))
        Assert.Equal(2L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed26 WHERE DocumentNo LIKE 'T-%'"))
    End Sub

    <Fact>
    Public Sub DirectImportReportsAPartyWhoseSectionRowIsMissingAndAddsTheOthers()
        Run(Comp, "DELETE FROM SectionDetail WHERE PartyId IN (SELECT ID FROM mstParty WHERE PANNo IN ('AAACP1234C', 'AAACL1234C'))", "DELETE FROM mstParty WHERE PANNo IN ('AAACP1234C', 'AAACL1234C')", "DELETE FROM DetailOfTaxDed26 WHERE DocumentNo LIKE 'V-%'")
        ' The company has taken machinery rent out of its section list.
        Run(Comp, "DELETE FROM SectionDetail WHERE PartyId = 0 AND form = 26 AND TaxSection = '194I' AND Description = 'Rent on Machinery'")
        Dim staged As New DataTable
        For Each column As String In {"ID", "Tan", "DeducteeName", "PAN", "Section", "CertificateNo", "Reason", "Sec194C", "Sec194I", "Sec194J", "DocumentNo", "IsModified"}
            staged.Columns.Add(column)
        Next
        For Each column As String In {"Fyear", "PaymentDate"} : staged.Columns.Add(column, GetType(Integer)) : Next
        For Each column As String In {"Rate", "PaymentAmount", "TDS", "Surcharge", "Cess", "TotalDeductedAmt"} : staged.Columns.Add(column, GetType(Decimal)) : Next
        ' V-1 (194C) does not depend on the removed row. V-2 (194I) does.
        staged.Rows.Add("51", "PNED97001E", "Painters Ltd", "AAACP1234C", "194C", "", "", "N", "N", "N", "V-1", "N", 2024, 20240610, 2, 10000, 200, 0, 0, 200)
        staged.Rows.Add("52", "PNED97001E", "Lessors Ltd", "AAACL1234C", "194I", "", "", "N", "Y", "N", "V-2", "N", 2024, 20240610, 2, 10000, 200, 0, 0, 200)
        Dim ds As New DataSet
        ds.Tables.Add(staged)
        Dim errors As DataTable = New DALC_mstParty().InsertFromStagingByProc_New(ds, New Text.StringBuilder, True)
        ' The master row is put back before the assertions, so a failing assertion does not leave
        ' the company without it.
        Run(Comp, "INSERT INTO SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge) VALUES (0, '194I', 'Rent on Machinery', 26, 2, 0)")
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed26 WHERE DocumentNo = 'V-1'"))
        ' This direct import (third argument True) reports the missing section as "Invalid
        ' Section".
        Assert.Equal("V-2:Invalid Section", String.Join("|", errors.Rows.Cast(Of DataRow).Select(Function(r) r("DocumentNo") & ":" & r("Error"))))
    End Sub

    <Fact>
    Public Sub StagingImportReportsAPartyWhoseSectionRowIsMissingAndAddsTheOthers()
        Run(Comp, "DELETE FROM SectionDetail WHERE PartyId IN (SELECT ID FROM mstParty WHERE PANNo IN ('AAACQ1234C', 'AAACM1234C'))", "DELETE FROM mstParty WHERE PANNo IN ('AAACQ1234C', 'AAACM1234C')", "DELETE FROM DetailOfTaxDed26 WHERE DocumentNo LIKE 'W-%'")
        Run("tdsstaging", "DELETE FROM tds_partymaster WHERE Tan = 'PNED97001E'")
        Run("tdsstaging", "INSERT INTO tds_partymaster (DeducteeName, Section, PAN, DocumentNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, TotalDeductedAmt, Sec194C, Sec194I, Sec194J, IsModified) VALUES " &
            "('Quarry Works Ltd', '194C', 'AAACQ1234C', 'W-1', 'PNED97001E', 2024, 10000, 20240610, 2, 200, 200, 'N', 'N', 'N', 'N'), " &
            "('Machine Hire Ltd', '194I', 'AAACM1234C', 'W-2', 'PNED97001E', 2024, 10000, 20240610, 2, 200, 200, 'N', 'Y', 'N', 'N')")
        ' The staging rows are read before the master row is removed. The order by DocumentNo
        ' makes W-1 come first.
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_partymaster WHERE Tan = 'PNED97001E' ORDER BY DocumentNo", FYear, "Staging", "tdsstaging")
        ' The company has taken machinery rent out of its section list.
        Run(Comp, "DELETE FROM SectionDetail WHERE PartyId = 0 AND form = 26 AND TaxSection = '194I' AND Description = 'Rent on Machinery'")
        Dim errors As DataTable = New DALC_mstParty().InsertFromStagingByProc_New(ds, New Text.StringBuilder)
        Run(Comp, "INSERT INTO SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge) VALUES (0, '194I', 'Rent on Machinery', 26, 2, 0)")
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed26 WHERE DocumentNo = 'W-1'"))
        ' The staging path reports the same gap as "Section not found in master". The two paths
        ' have different messages.
        Assert.Equal("W-2:Section not found in master", String.Join("|", errors.Rows.Cast(Of DataRow).Select(Function(r) r("DocumentNo") & ":" & r("Error"))))
    End Sub

    <Fact>
    Public Sub Reports24QDeducteesOfEveryTanAndYear()
        Dim staged As New DataTable
        For Each column As String In {"ID", "Tan", "Fyear", "EmployeeName", "PAN", "DateofPayment", "GrossAmount", "TDS", "Surcharge", "ECess", "TotalTaxDeducted", "DocumentNo", "IsModified"}
            staged.Columns.Add(column)
        Next
        ' No company is registered for 2023 with this TAN, so G-1's group has no database. G-2 is
        ' in 2024 and reaches validation.
        staged.Rows.Add("31", "PNED97001E", "2023", "Old Year", "ABCPO1234L", "20230515", "100", "10", "0", "0", "10", "G-1", "N")
        staged.Rows.Add("32", "PNED97001E", "2024", "Bad Total", "ABCPB1234L", "20240515", "50000", "5000", "0", "200", "9999", "G-2", "N")
        Dim ds As New DataSet
        ds.Tables.Add(staged)
        ' The first group's company is unknown: both groups' IDs and errors come back.
        Dim ids As New Text.StringBuilder
        Dim errors As DataTable = New DALC_mstParty().Insert24QDeducteeStagingByProc_New(ds, ids)
        ' Both groups' IDs are recorded, even though the first group's company was not found.
        Assert.Equal("31,32,", ids.ToString)
        Assert.Equal("Company Not Found.", errors.Select("DocumentNo = 'G-1'")(0)("Error"))
        Assert.Equal("Invalid Total Tax Deducted Amount.", errors.Select("DocumentNo = 'G-2'")(0)("Error"))
    End Sub

    <Fact>
    Public Sub RefusesA27QStagingRowWithoutADocumentNo()
        ' A NULL DocumentNo in the staging table reaches the entity as Nothing.
        Dim row As New GST_Push27PartyMaster With {.ID = 9, .Tan = "PNED97001E", .Fyear = FYear, .DeducteeName = "Oliver Smith", .Section = "193", .PAN = "ABCPS1234Q", .DocumentNo = Nothing,
            .PaymentAmount = 100000, .PaymentDate = 20240710, .Rate = 10, .TDS = 10000, .TotalDeductedAmt = 10000, .GrossingUpIndicator = "N", .TDS_as_per_IT_Act_and_DTAA = "A",
            .Nature_Of_Remittance = "INTEREST PAYMENT", .Country_to_which_remittance_is_made = "UNITED KINGDOM"}
        Dim errors As List(Of Push_ErrorList) = New DALC_mstParty().Insert27FromStagingByProc(New List(Of GST_Push27PartyMaster) From {row})
        Assert.Contains("Invalid  Document No.", errors.Single.ErrorMessage)
    End Sub

    <Fact>
    Public Sub Reports27QRowsOfAnUnknownCompanyAndTakesAnUpperCaseCountry()
        ' The TAN matches no mstCompany row. The country is given in upper case.
        Dim stranger As New GST_Push27PartyMaster With {.ID = 8, .Tan = "PNEZ00000Z", .Fyear = FYear, .DeducteeName = "Non Resident", .PAN = "PANNOTAVBL", .DocumentNo = "Q-2", .PaymentDate = 20240610, .Country_to_which_remittance_is_made = "PAPUA NEW GUINEA"}
        Dim errors As List(Of Push_ErrorList) = New DALC_mstParty().Insert27FromStagingByProc(New List(Of GST_Push27PartyMaster) From {stranger})
        ' Reported, not thrown; the country list is upper case, as the check reads it.
        Assert.Contains("Company Not Found.", errors.Single.ErrorMessage)
        ' The upper-case country passes the country check, so the only failure is the unknown
        ' company.
        Assert.DoesNotContain("Invalid Country.", errors.Single.ErrorMessage)
    End Sub

    <Fact>
    Public Sub A2026ContractorUnder1024IsJudgedOnTheRuleOf194C()
        ' 1024 has no master row of its own: it shares 1023's, as the party check maps it.
        Run(Comp, "UPDATE SectionDetail SET CodeNewITAct = '1023' WHERE PartyId = 0 AND form = 26 AND TaxSection = '194C'")
        Dim party As New DALC_mstParty
        ' LoadSection reads the company's section rows for year 2026 and form 26 into the party
        ' object, and the rate checks below use them.
        Assert.True(party.LoadSection(Comp, "2026", "26", ""))
        Dim rows As New DataTable
        For Each column As String In {"Section", "PAN", "Reason", "Sec194C", "Sec194I", "Sec194J"} : rows.Columns.Add(column) : Next
        rows.Columns.Add("Fyear", GetType(Integer)) : rows.Columns.Add("PaymentDate", GetType(Integer)) : rows.Columns.Add("Rate", GetType(Decimal))
        ' A company contractor (fourth PAN letter C) needs 2%.
        Dim row As DataRow = rows.Rows.Add("1024", "AAACB1234C", "", "N", "N", "N", 2026, 20260610, 2)
        Assert.True(party.IsSectionRateValid_New_2026(row))
        ' 1% is below that rule's rate, so the same row now fails.
        row("Rate") = 1
        Assert.False(party.IsSectionRateValid_New_2026(row))
    End Sub

    <Fact>
    Public Sub GivesA27QRowWithARealPanItsPartyError()
        Run("tdsstaging", "DELETE FROM tds_27partymaster WHERE Tan = 'PNED97001E'")
        ' Earlier deductions written with R- numbers are cleared first, so the import starts
        ' clean.
        Run(Comp, "DELETE FROM DetailOfTaxDed27 WHERE DocumentNo LIKE 'R-%'")
        ' 194ZZ is in no SectionDetail row: the party check's message reaches the row, real PAN and all.
        Run("tdsstaging", "INSERT INTO tds_27partymaster (DeducteeName, Section, PAN, DocumentNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Cess, TotalDeductedAmt, GrossingUpIndicator, TDS_as_per_IT_Act_and_DTAA, Nature_Of_Remittance, Country_to_which_remittance_is_made, IsModified, ChallanNo, BSRCode, ChallanDate) VALUES " &
            "('Oliver Smith', '193', 'ABCPS1234Q', 'R-1', 'PNED97001E', 2024, 100000, 20240710, 10, 10000, 0, 10000, 'N', 'A', 'INTEREST PAYMENT', 'UNITED KINGDOM', 'N', '', '', 0), " &
            "('Emma Brown', '194ZZ', 'ABCPB1234R', 'R-2', 'PNED97001E', 2024, 100000, 20240710, 10, 10000, 0, 10000, 'N', 'A', 'INTEREST PAYMENT', 'UNITED KINGDOM', 'N', '', '', 0)")
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_27partymaster WHERE Tan = 'PNED97001E' ORDER BY DocumentNo", FYear, "Staging", "tdsstaging")
        Dim errors As DataTable = New DALC_mstParty().Insert27FromStagingByProc_New(ds, New Text.StringBuilder)
        ' Only R-2 fails. Its section, 194ZZ, has no master row. R-1, under 193, imports cleanly.
        Assert.Equal("R-2:Section does Not exist In database.", String.Join("|", errors.Rows.Cast(Of DataRow).Select(Function(r) r("DocumentNo") & ":" & r("Error"))))
        ' A 2026 deduction is written with its section's new-Act number and code.
        Run("TdsMain", "DELETE FROM mstCompany WHERE OrgCode = '_dalct' AND FinancialYear = 2026", "INSERT INTO mstCompany (id, OrgCode, TANNo, FinancialYear, IsCompDel) VALUES (0, '_dalct', 'PNED97001E', 2026, 0)")
        ' Section 193 is given new-Act number 393 and code 1001, which the 2026 row must copy.
        Run(Comp, "UPDATE SectionDetail SET SectionNewITAct = '393', CodeNewITAct = '1001' WHERE TaxSection = '193'")
        Run("tdsstaging", "UPDATE tds_27partymaster SET Fyear = 2026, PaymentDate = 20260710, DocumentNo = 'R-3' WHERE DocumentNo = 'R-1'")
        ' Only the 2026 row, renamed R-3, is read, so R-2's known error does not come back.
        ds = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_27partymaster WHERE DocumentNo = 'R-3'", FYear, "Staging", "tdsstaging")
        Try
            Assert.Equal(0, New DALC_mstParty().Insert27FromStagingByProc_New(ds, New Text.StringBuilder).Rows.Count)
        Finally
            Run("TdsMain", "DELETE FROM mstCompany WHERE OrgCode = '_dalct' AND FinancialYear = 2026")
        End Try
        Assert.Equal("1001", Scalar(Comp, "SELECT CodeNewITAct FROM DetailOfTaxDed27 WHERE DocumentNo = 'R-3'"))
    End Sub

    <Fact>
    Public Sub Imports27QDeductionsOfTwoTansOnceEach()
        ' A second TAN whose company keeps its books in the same database.
        Run("TdsMain", "DELETE FROM mstCompany WHERE TANNo = 'PNED97003E'", "INSERT INTO mstCompany (id, OrgCode, TANNo, FinancialYear, IsCompDel) VALUES (0, '_dalct', 'PNED97003E', " & FYear & ", 0)")
        Run("tdsstaging", "DELETE FROM tds_27partymaster WHERE Tan IN ('PNED97001E', 'PNED97003E')")
        Run(Comp, "DELETE FROM DetailOfTaxDed27 WHERE DocumentNo LIKE 'S-%'")
        Run("tdsstaging", "INSERT INTO tds_27partymaster (DeducteeName, Section, PAN, DocumentNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Cess, TotalDeductedAmt, GrossingUpIndicator, TDS_as_per_IT_Act_and_DTAA, Nature_Of_Remittance, Country_to_which_remittance_is_made, IsModified, ChallanNo, BSRCode, ChallanDate) VALUES " &
            "('Oliver Smith', '193', 'ABCPS1234Q', 'S-1', 'PNED97001E', 2024, 100000, 20240710, 10, 10000, 0, 10000, 'N', 'A', 'INTEREST PAYMENT', 'UNITED KINGDOM', 'N', '', '', 0), " &
            "('Emma Brown', '193', 'ABCPB1234R', 'S-2', 'PNED97003E', 2024, 100000, 20240710, 10, 10000, 0, 10000, 'N', 'A', 'INTEREST PAYMENT', 'UNITED KINGDOM', 'N', '', '', 0)")
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_27partymaster WHERE Tan IN ('PNED97001E', 'PNED97003E') ORDER BY DocumentNo", FYear, "Staging", "tdsstaging")
        Dim errors As DataTable = New DALC_mstParty().Insert27FromStagingByProc_New(ds, New Text.StringBuilder)
        ' The second company row is removed before the assertions, so a failure cannot leave it in
        ' TdsMain.
        Run("TdsMain", "DELETE FROM mstCompany WHERE TANNo = 'PNED97003E'")
        Assert.Equal(0, errors.Rows.Count)
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed27 WHERE DocumentNo = 'S-1'"))
        ' Each document lands exactly once, even though both TANs resolve to the same database.
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed27 WHERE DocumentNo = 'S-2'"))
    End Sub

    <Fact>
    Public Sub Imports27QDeductionWhoseDocumentNoHasAnApostrophe()
        Run("tdsstaging", "DELETE FROM tds_27partymaster WHERE Tan = 'PNED97001E'")
        Run(Comp, "DELETE FROM DetailOfTaxDed27 WHERE DocumentNo LIKE 'U-%'")
        ' The apostrophe is doubled only inside the SQL literal. The stored DocumentNo is "U-1
        ' D'Souza".
        Run("tdsstaging", "INSERT INTO tds_27partymaster (DeducteeName, Section, PAN, DocumentNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Cess, TotalDeductedAmt, GrossingUpIndicator, TDS_as_per_IT_Act_and_DTAA, Nature_Of_Remittance, Country_to_which_remittance_is_made, IsModified, ChallanNo, BSRCode, ChallanDate) VALUES " &
            "('Oliver Smith', '193', 'ABCPS1234Q', 'U-1 D''Souza', 'PNED97001E', 2024, 100000, 20240710, 10, 10000, 0, 10000, 'N', 'A', 'INTEREST PAYMENT', 'UNITED KINGDOM', 'N', '', '', 0)")
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_27partymaster WHERE Tan = 'PNED97001E'", FYear, "Staging", "tdsstaging")
        Assert.Equal(0, New DALC_mstParty().Insert27FromStagingByProc_New(ds, New Text.StringBuilder).Rows.Count)
        Assert.Equal("U-1 D'Souza", Scalar(Comp, "SELECT DocumentNo FROM DetailOfTaxDed27 WHERE DocumentNo LIKE 'U-%'"))
        ' The remittance nature goes to the extension table, joined to the deduction by Dedid.
        Assert.Equal("INTEREST PAYMENT", Scalar(Comp, "SELECT e.NatureRemittance FROM ExtDetailOfTaxDed27 e JOIN DetailOfTaxDed27 d ON e.Dedid = d.ID WHERE d.DocumentNo LIKE 'U-%'"))
        ' Sent again as modified, it replaces the row it wrote.
        Run("tdsstaging", "UPDATE tds_27partymaster SET IsModified = 'Y' WHERE Tan = 'PNED97001E'")
        ds = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_27partymaster WHERE Tan = 'PNED97001E'", FYear, "Staging", "tdsstaging")
        Assert.Equal(0, New DALC_mstParty().Insert27FromStagingByProc_New(ds, New Text.StringBuilder).Rows.Count)
        ' One row remains after the second import.
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed27 WHERE DocumentNo LIKE 'U-%'"))
    End Sub

    <Fact>
    Public Sub Imports27QDeductionOfAPartyWithoutPanWhoseNameHasAnApostrophe()
        Run("tdsstaging", "DELETE FROM tds_27partymaster WHERE Tan = 'PNED97001E'")
        Run(Comp, "DELETE FROM DetailOfTaxDed27 WHERE DocumentNo LIKE 'Y-%'")
        ' The deductee has no PAN and is charged 20%, and the name contains an apostrophe that the
        ' import must carry through its own SQL.
        Run("tdsstaging", "INSERT INTO tds_27partymaster (DeducteeName, Section, PAN, DocumentNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Cess, TotalDeductedAmt, GrossingUpIndicator, TDS_as_per_IT_Act_and_DTAA, Nature_Of_Remittance, Country_to_which_remittance_is_made, IsModified, ChallanNo, BSRCode, ChallanDate) VALUES " &
            "('Sean O''Brien', '193', 'PANNOTAVBL', 'Y-1', 'PNED97001E', 2024, 100000, 20240710, 20, 20000, 0, 20000, 'N', 'A', 'INTEREST PAYMENT', 'UNITED KINGDOM', 'N', '', '', 0)")
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_27partymaster WHERE Tan = 'PNED97001E'", FYear, "Staging", "tdsstaging")
        Dim errors As DataTable = New DALC_mstParty().Insert27FromStagingByProc_New(ds, New Text.StringBuilder)
        Assert.Equal("", String.Join("|", errors.Rows.Cast(Of DataRow).Select(Function(r) r("DocumentNo") & ":" & r("Error"))))
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed27 WHERE DocumentNo = 'Y-1'"))
    End Sub

    <Fact>
    Public Sub Imports28QCollectionsOfThisYearAndOfTheNewAct()
        Run("tdsstaging", "DELETE FROM tds_28partymaster WHERE Tan = 'PNED97001E'")
        Run(Comp, "DELETE FROM DetailOfTaxDed27EQ WHERE DocumentNo LIKE 'K-%'")
        Run("tdsstaging", "INSERT INTO tds_28partymaster (CollecteeName, Section, PAN, DocumentNo, Tan, Fyear, CollectAmount, CollectDate, Rate, TCS, TotalCollectedAmt, Is_Scrap, IsModified) VALUES " &
            "('Kiran Traders', '206C', 'AAFCK1234L', 'K-1', 'PNED97001E', 2024, 100000, 20240710, 1, 1000, 1000, 'Y', 'N')")
        Dim ds As DataSet = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_28partymaster WHERE Tan = 'PNED97001E'", FYear, "Staging", "tdsstaging")
        Dim errors As DataTable = New DALC_mstParty().Insert28FromStagingByProc_New(ds, New Text.StringBuilder)
        Assert.Equal("", String.Join("|", errors.Rows.Cast(Of DataRow).Select(Function(r) r("DocumentNo") & ":" & r("Error"))))
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM DetailOfTaxDed27EQ WHERE DocumentNo = 'K-1'"))
        ' A 2026 collection is written with its section's new-Act number and code.
        Run("TdsMain", "DELETE FROM mstCompany WHERE OrgCode = '_dalct' AND FinancialYear = 2026", "INSERT INTO mstCompany (id, OrgCode, TANNo, FinancialYear, IsCompDel) VALUES (0, '_dalct', 'PNED97001E', 2026, 0)")
        ' The form 28 scrap section is given new-Act number 394 and code 1060.
        Run(Comp, "UPDATE SectionDetail SET SectionNewITAct = '394', CodeNewITAct = '1060' WHERE form = 28 AND Description = 'Scrap'")
        Run("tdsstaging", "UPDATE tds_28partymaster SET Fyear = 2026, CollectDate = 20260710, DocumentNo = 'K-2' WHERE Tan = 'PNED97001E'")
        ds = Remote.DALC_GetStaggingDataSet("SELECT * FROM tds_28partymaster WHERE Tan = 'PNED97001E'", FYear, "Staging", "tdsstaging")
        Try
            Assert.Equal(0, New DALC_mstParty().Insert28FromStagingByProc_New(ds, New Text.StringBuilder).Rows.Count)
        Finally
            Run("TdsMain", "DELETE FROM mstCompany WHERE OrgCode = '_dalct' AND FinancialYear = 2026")
        End Try
        ' The 2026 collection took the code from its section's master row.
        Assert.Equal("1060", Scalar(Comp, "SELECT CodeNewITAct FROM DetailOfTaxDed27EQ WHERE DocumentNo = 'K-2'"))
    End Sub

    <Fact>
    Public Sub ImportsFromAnOutsideMySqlDatabase()
        ' The success and failure texts are returned, not thrown. The Oracle string is expected to
        ' fail.
        Assert.Equal("Connection Established Successfull !!", Remote.TestConnection("MySQL", "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;Database=" & Comp))
        Assert.StartsWith("Failed !!", Remote.TestConnection("Oracle", "Data Source=orcl"))
        ' The query comes from the importquerydetail row that Prepare stored for 26Q and Books.
        ' The first array item replaces #TAN#, so the row's Tan reads PNED97001E.
        Dim ds As DataSet = Remote.GetDataFromOthers("MySQL", "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;Database=" & Comp, {"PNED97001E", "2024", "", "", "26Q", "Books", "", ""}, FYear, Comp)
        Assert.Equal("PNED97001E", ds.Tables(0).Rows(0)("Tan"))
        ' This connection string names no database, and 24Q has no stored query. The result is a
        ' DataSet with no tables.
        Assert.Empty(Remote.GetDataFromOthers("MySQL", "Server=127.0.0.1", {"x", "2024", "", "", "24Q", "Books", "", ""}, FYear, Comp).Tables)
    End Sub

    <Fact>
    Public Sub LicenceChecksRefuseWithoutAnActivation()
        Dim login As New DALC_Login
        ' The registration year is 2014.
        Assert.Equal(2014, Remote.DALC_login_GetRegYearMU())
        ' This machine name has no activation, so the client is not valid.
        Assert.False(login.IfValidClient("PC-DALC-TEST", False))
        Dim hours As Long = 5
        ' Without an activation, the call asks the application to exit and sets the hours passed
        ' by reference to 0.
        Assert.True(Remote.IsExitApplication("PC-DALC-TEST", True, hours, "ANY"))
        Assert.Equal(0L, hours)
        Dim year As Double = 2024, users As Integer = 9
        ' The year and user count are ByRef. With no registration, the year comes back as 0.
        Remote.ReadRegistrationInfo(year, users, "", "ANY")
        Assert.Equal(0.0, year)
        ' Building the hash type throws because a resource the class needs cannot be found.
        Assert.Throws(Of System.Resources.MissingManifestResourceException)(Function() New WebExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType())
    End Sub

    <Fact>
    Public Sub LiveUpdateFilesGoInAndComeBackButNotOutsideTheirFolder()
        Dim setup As DALC_DataBaseSetup = Remote.GetObject_DALC_DataBaseSetup()
        ' A plain file name is stored in the live-update folder, and the same bytes come back.
        Assert.True(setup.TransferLatestFileToServer(New Byte() {1, 2, 3}, "Web-e-TDS45.xml"))
        Assert.Equal(New Byte() {1, 2, 3}, setup.GetLatestFileFromServer("Web-e-TDS45.xml"))
        ' A name that climbs out with ..\ is refused on upload and reads as Nothing on download.
        Assert.False(setup.TransferLatestFileToServer(New Byte() {9}, "..\..\escape.dll"))
        Assert.Null(setup.GetLatestFileFromServer("..\..\DALC.dll"))
    End Sub

    <Fact>
    Public Sub MailGoesThroughTheSmtpRelaySetting()
        ' Port 0 lets the system choose a free port, which is read back below and passed to the
        ' mail call.
        Dim listener As New TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim received As String = ""
        ' The relay serves one connection on a background task and returns everything sent after
        ' DATA.
        Dim server = Threading.Tasks.Task.Run(Sub() received = ServeOneMail(listener))
        Dim port As String = CType(listener.LocalEndpoint, Net.IPEndPoint).Port.ToString
        ' The attachment is first stored on the server by name. The mail call then refers to it
        ' only by that name.
        Assert.True(Remote.TransferAttachmentToServer_Dalc(Text.Encoding.ASCII.GetBytes("form16"), "f16.txt"))
        Assert.Equal("Success", Remote.sendmessage_Dalc("127.0.0.1", "tds@example.com", "emp@example.com", "Form 16", "attached", "f16.txt", port, "", "no", ""))
        ' The relay finishes only after QUIT. The wait caps the delay at 10 seconds before the
        ' message text is checked.
        server.Wait(10000)
        listener.Stop()
        Assert.Contains("Subject: Form 16", received)
        Assert.Contains("f16.txt", received)
        ' After the relay has stopped, a send with an empty attachment name does not return
        ' "Success".
        Assert.NotEqual("Success", Remote.sendmessage_Dalc("127.0.0.1", "tds@example.com", "emp@example.com", "x", "y", "", port, "", "no", ""))
    End Sub
End Class
