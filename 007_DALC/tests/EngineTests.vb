' Jobs 1 and 2: the connection for a company and year, and the SQL engine over the entities.
<Collection("DALC database")>
Public Class EngineTests
    Public Sub New()
        ' Prepare builds the databases only on its first call, under a lock. Each later call just
        ' sets the MySQL connection type again.
        Prepare()
    End Sub

    <Fact>
    Public Sub OpensCompanyConnectionAndReportsMissingOnes()
        Dim globalVar As New DALC_GlobalVar
        ' "_dalct" has a mstCompany row for FYear, inserted by Prepare; "_dalct_none" has none.
        Assert.True(globalVar.CheckConnectionComp("_dalct", FYear))
        Assert.False(globalVar.CheckConnectionComp("_dalct_none", FYear))
        Assert.True(globalVar.CheckConnectionMain("127.0.0.1", "TdsMain"))
        ' The .invalid host cannot resolve, so the check returns False rather than throwing.
        Assert.False(globalVar.CheckConnectionMain("no-such-server.invalid", "TdsMain"))
    End Sub

    <Fact>
    Public Sub InsertsUpdatesAndReadsAnEntityRow()
        Dim engine As New DBTransactionMySQL
        ' Rows left by an earlier run are removed first, so the single-row counts below hold.
        Run(Comp, "DELETE FROM HeadsTotal WHERE AssesseeId = 71")
        Dim head As New HeadsTotal(71, 4, #4/1/2024#, #3/31/2025#, #4/1/2024#, #3/31/2025#, 900, 300, 600)
        engine.InsertQueryTDS(New ArrayList, head, "HeadsTotal", FYear, Comp)
        ' The date is stored as the number yyyymmdd: #4/1/2024# becomes 20240401.
        Assert.Equal(20240401.0, Scalar(Comp, "SELECT AStartDate FROM HeadsTotal WHERE AssesseeId = 71"))
        head.HeadTaxable = 650
        ' The update is keyed by the where clause passed in, not by the entity's fields.
        engine.UpdateQueryTDS_MultiColumn(" AssesseeId = 71 and HeadId = 4", New ArrayList, head, "HeadsTotal", FYear, Comp)
        Assert.Equal(650.0, engine.ExecuteScalar("SELECT HeadTaxable FROM HeadsTotal WHERE AssesseeId = 71", FYear, Comp))
        Dim ht As New Hashtable From {{"HeadsTotal", "SELECT * FROM HeadsTotal WHERE AssesseeId = 71"}}
        Dim ds As DataSet = engine.GetDataTDS(ht, FYear, Comp)
        Assert.Equal(1, ds.Tables("HeadsTotal").Rows.Count)
        ' HeadTotal still reads 900, because the update changed only HeadTaxable in the stored
        ' row.
        Assert.Equal(900.0, ds.Tables("HeadsTotal").Rows(0)("HeadTotal"))
    End Sub

    <Fact>
    Public Sub StatementListStopsAtTheFirstFailureAndReportsIt()
        Dim engine As New DBTransactionMySQL
        Run(Comp, "DELETE FROM HeadsTotal WHERE AssesseeId = 72")
        ' The list runs in order, and the second statement names a table that does not exist.
        Dim ok As Boolean = engine.ExecuteNonQueryTDS_Transaction(New ArrayList From {"INSERT INTO HeadsTotal (AssesseeId) VALUES (72)", "INSERT INTO NoSuchTable VALUES (1)"}, FYear, Comp)
        ' The company tables are MyISAM by default: a rollback cannot take back what ran before the failure.
        Assert.False(ok)
        ' The first insert stays, because the MyISAM tables keep it.
        Assert.Equal(1L, Scalar(Comp, "SELECT COUNT(*) FROM HeadsTotal WHERE AssesseeId = 72"))
        Assert.True(engine.ExecuteNonQueryTDS_Transaction(New ArrayList From {"INSERT INTO HeadsTotal (AssesseeId) VALUES (72)"}, FYear, Comp))
        ' Two rows for 72 are stored by now, yet the call with 1 and 5 returns one of them.
        Dim page As DataSet = engine.GetDataTDSPaging(New Hashtable From {{"P", "SELECT * FROM HeadsTotal WHERE AssesseeId = 72"}}, FYear, 1, 5, Comp)
        Assert.Equal(1, page.Tables("P").Rows.Count)
    End Sub

    <Fact>
    Public Sub StatementListIsUndoneOnInnoDbWhenOneFails()
        ' A server whose tdsmain is InnoDB gets InnoDB company tables (010's Glb_IsMyISAM), and there
        ' a failing statement takes back the ones before it.
        Const inno As String = "tdscomp_dalct_inno"
        ' Passing myISAM False makes 010's code create InnoDB tables in this database.
        MakeCompanyDatabase(inno, FYear, myISAM:=False)
        Dim engine As New DBTransactionMySQL
        Assert.False(engine.ExecuteNonQueryTDS_Transaction(New ArrayList From {"INSERT INTO HeadsTotal (AssesseeId) VALUES (73)", "INSERT INTO NoSuchTable VALUES (1)"}, FYear, inno))
        ' On InnoDB, the insert made before the failing statement is taken back, so the table is
        ' empty.
        Assert.Equal(0L, Scalar(inno, "SELECT COUNT(*) FROM HeadsTotal"))
        ' The extra database is dropped so that a rerun can make it again from scratch.
        Run("", "DROP DATABASE " & inno)
    End Sub

    <Fact>
    Public Sub UpgradingACompanyAgainKeepsEachDefaultSectionOnceAtItsRate()
        Const Up As String = "tdscomp_dalct_up"
        MakeCompanyDatabase(Up, 2025)
        ' A second upgrade on a database that was just upgraded must not add a default section row
        ' again or change its rate.
        UpgradeCompanyDatabase(Up, 2025)
        Assert.Equal(5.0, Scalar(Up, "SELECT TaxRate FROM sectiondetail WHERE TaxSection = '194H' AND Description = 'Commission'"))
        Assert.Equal(2.0, Scalar(Up, "SELECT TaxRate FROM sectiondetail WHERE Description = 'Fees for Technical Services(not being a Professional Service)/Business of operation of call centre'"))
        ' A count of 1 shows that the second run did not duplicate the row.
        Assert.Equal(1L, Scalar(Up, "SELECT COUNT(*) FROM sectiondetail WHERE Description = 'Foreign Remittance under LRS for Overseas Tour package'"))
        Run("", "DROP DATABASE " & Up)
    End Sub
End Class
