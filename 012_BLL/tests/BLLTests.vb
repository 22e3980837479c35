' The business classes that no controller wraps, and the prompts of the retry loops.
Public Class BLLTests
    Public Sub New()
        ' xUnit builds a new instance for every test, so the connection type is set to MULTIUSER
        ' before each one, and Prepare runs after it.
        Call New BLL_DataBaseSetup().SetConnectionType("MULTIUSER")
        Prepare()
    End Sub

    <Fact>
    Public Sub Job8_KeepsSectionsTaxDepositsAnd27QDetails()
        Dim sections As New BLL_SectionDetail
        ' Inserted with rate 10, then updated to 2 through a where clause given as text; reading
        ' the sections back must show 2.
        Dim section As New Entity_SectionDetail("194T", "Payment to partners", 10, 0, 26, 0)
        sections.Insert(FYear, New ArrayList From {section}, Comp)
        section.TaxRate = 2
        sections.Update(" TaxSection = '194T'", FYear, New ArrayList From {section}, Comp)
        Dim stored As New ArrayList
        sections.getData(FYear, stored, Comp)
        Assert.Equal(2.0, DirectCast(stored.Cast(Of Entity_SectionDetail).Single(Function(s) s.TaxSection = "194T"), Entity_SectionDetail).TaxRate)

        ' The row is written through one class and summed through another, so both must reach the
        ' same company database; EmpID 91 gives 700.
        Assert.True(New BLL_TaxDeposited().InsertData(New ArrayList From {"INSERT INTO detSalTaxDeposit (EmpID, TaxPayment) VALUES (91, 700)"}, FYear, Comp))
        Dim ds As DataSet = New BLL_Detail27Q().GetData("SELECT SUM(TaxPayment) AS Paid FROM detSalTaxDeposit WHERE EmpID = 91", "D27", FYear, Comp)
        Assert.Equal(700.0, ds.Tables("D27").Rows(0)("Paid"))
        ' Deleting before inserting keeps exactly one test state however often the test runs.
        Run("TdsMain", "DELETE FROM StateCode WHERE StateName = 'BLL Test State'", "INSERT INTO StateCode (StateCode, StateName) VALUES (96, 'BLL Test State')")
        Dim states As New ArrayList
        Call New BLL_StateCode().Getdata(states, "TdsMain")
        Assert.Contains(states.Cast(Of StateCode), Function(s) s.Value("StateName") = "BLL Test State")
    End Sub

    <Fact>
    Public Sub Job6_KeepsProfessionalTax()
        Dim heads As New BLL_ProfessionalTax
        ' Eleven monthly values of 200 and a twelfth of 300, so Dec reading 300 shows the last
        ' value lands in December.
        Dim tax As New ProfessionalTax(62, 9, "2024-04-01", "2025-03-31", 200, 200, 200, 200, 200, 200, 200, 200, 200, 200, 200, 300, 2500, 0)
        Assert.True(heads.InsertProfessionalTax(FYear, New ArrayList From {tax}, Comp))
        Dim rows As New ArrayList
        heads.GetdataProfessionalTax(62, 9, FYear, rows, Comp)
        Assert.Equal(300.0, DirectCast(rows.Cast(Of ProfessionalTax).Single(), ProfessionalTax).Dec)
        Assert.True(heads.DeleteProfessionalTax(62, 9, FYear, Comp))
        ' The list still holds the earlier row, so being empty afterwards shows the read clears it
        ' before filling.
        heads.GetdataProfessionalTax(62, 9, FYear, rows, Comp)
        Assert.Empty(rows)
    End Sub

    <Fact>
    Public Sub Job6_KeepsPreviousSalaryTax()
        Dim previous As New BLL_PreSalTDS
        Assert.True(previous.InsertPreSalTDS(FYear, New ArrayList From {New PreSalTDS(0, 64, 80000, 800, 0, 0)}, Comp))
        Dim rows As New ArrayList
        previous.GetdataPreSalTDS(64, 0, FYear, rows, Comp)
        Assert.Equal(800.0, DirectCast(rows.Cast(Of PreSalTDS).Single(), PreSalTDS).TDS)
    End Sub

    <Fact>
    Public Sub AFailedCallIsShownToTheUserAndGivesNoData()
        Dim queries As New BLL_GetDataSet
        Dim ds As DataSet = Nothing
        ' A Nothing query must leave ds Nothing and show exactly one message, whose text mentions
        ' null.
        Dim shown As List(Of String) = Answer(Sub() ds = queries.GetDataSetAll(Nothing, FYear, "X", Comp))
        Assert.Null(ds)
        Assert.Contains("null", shown.Single())
    End Sub

    <Fact>
    Public Sub AFailedSectionReadIsShownAndKeepsTheList()
        ' Dropping the database makes every read below fail.
        Run("", "DROP DATABASE IF EXISTS tdscomp_bllgone")
        Dim sections As New ArrayList From {"kept"}
        Dim shown As List(Of String) = Answer(Sub() Call New BLL_SectionDetail().getData(FYear, sections, "tdscomp_bllgone"))
        Assert.Contains("tdscomp_bllgone", shown.Single())
        ' A failed section read shows one message and leaves the list's existing item untouched.
        Assert.Equal("kept", sections.Cast(Of String).Single())
    End Sub

    <Fact>
    Public Sub AFailedHeadReadIsShown()
        Run("", "DROP DATABASE IF EXISTS tdscomp_bllgone")
        Dim rows As New ArrayList
        ' Each failing read or insert must show exactly one message; some must also name the
        ' database in it.
        Assert.Contains("tdscomp_bllgone", Answer(Sub() Call New BLL_Accomodation().GetdataAccomodation(1, 1, FYear, #4/1/2024#, rows, "tdscomp_bllgone")).Single())
        Assert.Single(Answer(Sub() Call New BLL_Commuted_pension().GetdataCommuted_pension(1, 1, FYear, #4/1/2024#, rows, "tdscomp_bllgone")))
        Assert.Single(Answer(Sub() Call New BLL_MonthlyHeads().GetdataMonthlyHeads(1, 1, FYear, rows, "tdscomp_bllgone")))
        Assert.Single(Answer(Sub() Call New BLL_DetailOfTaxDed26().GetdataDetailOfTaxDed26(1, 1, FYear, #4/1/2024#, rows, "tdscomp_bllgone")))
        Assert.Contains("tdscomp_bllgone", Answer(Sub() Call New BLL_MultiPerks().GetdataMultiPerks(1, 1, FYear, #4/1/2024#, rows, "tdscomp_bllgone")).Single())
        Assert.Contains("tdscomp_bllgone", Answer(Sub() Call New BLL_MultiPerks().InsertMultiPerks(FYear, New ArrayList From {New MultiPerks()}, "tdscomp_bllgone")).Single())
    End Sub
End Class
