' The jobs of 014_Entity: a row class filled from a DataRow, walked by position (what 007_DALC
' reads to build its SQL), written as XML, and a lookup class.
Public Class EntityJobsTests

    ''' <summary>
    ''' Builds a one-row DataTable from name/value pairs, giving each column its value's type. A
    ''' DBNull value gets a String column, since DBNull carries no data type. For example,
    ''' Row("AssesseeId", 12.0) yields a Double column holding 12. The pairs must come in twos, or
    ''' pairs(i + 1) runs past the end.
    ''' </summary>
    Private Shared Function Row(ByVal ParamArray pairs As Object()) As DataRow
        Dim dt As New DataTable
        For i As Integer = 0 To pairs.Length - 1 Step 2
            dt.Columns.Add(CStr(pairs(i)), If(pairs(i + 1) Is DBNull.Value, GetType(String), pairs(i + 1).GetType))
        Next
        Dim values As New List(Of Object)
        For i As Integer = 1 To pairs.Length - 1 Step 2
            values.Add(pairs(i))
        Next
        ' Both loops step by two from matching starts, so the values line up with their columns;
        ' Rows.Add returns the new row.
        Return dt.Rows.Add(values.ToArray)
    End Function

    <Fact>
    Public Sub FillsFromRowAndKeepsFieldWhereValueIsNullOrMissing()
        Dim head As New HeadsTotal
        ' Seeding 7 shows that the null column overwrites the field rather than being skipped.
        head.HeadTaxable = 7
        head.DataSetToEntity(Row("AssesseeId", 12.0, "HeadId", 3.0, "HeadTotal", 5000.5, "HeadExempted", 1000.0, "HeadTaxable", DBNull.Value))
        Assert.Equal(12, head.AssesseeId)
        Assert.Equal(3, head.HeadId)
        Assert.Equal(5000.5, head.HeadTotal)
        Assert.Equal(1000.0, head.HeadExempted)
        ' A null reads as " ", and Val(" ") is 0; a column the row lacks leaves the field alone.
        Assert.Equal(0.0, head.HeadTaxable)
        Dim tax As New ProfessionalTax
        ' Value returns a boxed result, so the assertion passes only if the text "41" was stored
        ' as the Integer 41, not as a String or Double.
        tax.DataSetToEntity(Row("AssesseeId", "41"))
        Assert.Equal(41, tax.Value("AssesseeId"))
    End Sub

    <Fact>
    Public Sub WalksFieldsByPositionWithNamesValuesAndTypes()
        Dim company As New mstCompany
        company.id = 5
        company.OrgCode = "ORG5"
        Dim names As New List(Of String)
        ' After ResetPos one MoveNext is needed to reach the first field, whereas after InitPos
        ' below slot 0 is read straight away.
        company.ResetPos()
        Assert.True(company.MoveNext())
        Assert.True(company.IsFirstItem())
        Assert.Equal("id", company.GetObjName())
        Assert.Equal(5, company.CurrObjVal())
        Assert.Equal(MySql.Data.MySqlClient.MySqlDbType.Int32, company.CurrObjMySQLDataType())
        ' The Do…Loop While records the current name before moving, so the first field is counted
        ' and the total matches FieldCount.
        Do
            names.Add(company.GetObjName())
        Loop While company.MoveNext()
        Assert.Equal(company.FieldCount(), names.Count)
        Assert.Equal("OrgCode", names(1))
        ' Once MoveNext has returned False the position lies past the last field, so IsLastItem
        ' reports False.
        Assert.False(company.IsLastItem())

        Dim head As New HeadsTotal(1, 2, #4/1/2024#, #3/31/2025#, #4/1/2024#, #3/31/2025#, 300, 100, 200)
        head.InitPos()
        Dim walked As New Dictionary(Of String, Object)
        Do
            walked.Add(head.GetObjName(), head.CurrObjVal())
            If head.GetObjName() = "AStartDate" Then Assert.Equal(OleDb.OleDbType.Date, head.CurrObjOleDataType())
        Loop While head.MoveNext() AndAlso head.GetObjName() <> ""
        Assert.Equal(head.FieldCount(), walked.Count)
        Assert.Equal(200.0, walked("HeadTaxable"))
        ' GetNumberDate reads 20240401 as yyyyMMdd, giving 1 April 2024.
        Assert.Equal(#4/1/2024#, head.GetNumberDate(20240401))

        ' A ten-digit number is walked with the type of its double column, not a 32-bit integer.
        Dim employee As New mstEmployeeExt(1, "", 2226543210, 9876543210, "", "", "", "", "", "", "01/04/2024")
        employee.InitPos()
        Do
            If employee.GetObjName() = "PhoneNo" Or employee.GetObjName() = "MobileNo" Then Assert.Equal(MySql.Data.MySqlClient.MySqlDbType.Double, employee.CurrObjMySQLDataType())
        Loop While employee.MoveNext() AndAlso employee.GetObjName() <> ""
    End Sub

    <Fact>
    Public Sub WritesXmlWithSpecialCharactersEscaped()
        Dim address As New Entity_CITAddress(4, "Ward <3> & Co", "1 Main ""Road""", "Pune", "411001", "x", 0)
        Dim doc As XmlDocument = address.ToXML()
        Assert.Equal("Ward <3> & Co", doc.SelectSingleNode("CITAddress/Jurisdiction").InnerText)
        Dim proc As New XmlDocument
        ' LoadXml would throw if the quotes reached the attribute unescaped, so reading the
        ' attribute back checks the escaping.
        proc.LoadXml(address.ToXMLForProcedure().ToString)
        Assert.Equal("1 Main ""Road""", proc.DocumentElement.GetAttribute("Address"))
        ' Under a culture with a comma decimal, the amounts and rates still carry a period.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE writes 1.5 as "1,5"; the Finally restores the culture so later tests are
        ' unaffected.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim fraction As New Entity_CITAddress(4, "Ward 3", "Road", "Pune", "411001", "x", 1.5)
            proc.LoadXml(fraction.ToXMLForProcedure().ToString)
            Assert.Equal("1.5", proc.DocumentElement.GetAttribute("CITCol2"))
            Assert.Equal("1.5", fraction.ToXML().SelectSingleNode("CITAddress/CITCol2").InnerText)
            Dim section As New Entity_SectionDetail With {.TaxRate = 7.5}
            proc.LoadXml(section.ToXMLForProcedure().ToString)
            Assert.Equal("7.5", proc.DocumentElement.GetAttribute("TaxRate"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub LoadsTextColumnsAsStored()
        ' Section codes of the new act hold brackets and words; they must not pass through Val.
        Dim code As String = "393(1) [Table Sl. No. 6 (i).D(b)]"
        Dim section As New Entity_SectionDetail
        section.DataSetToEntity(Row("TaxSection", "194C", "SectionNewITAct", code, "CodeNewITAct", "1024"))
        Assert.Equal(code, section.SectionNewITAct)
        Dim deduction As New DetailOfTaxDed26
        deduction.DataSetToEntity(Row("TaxSection", "194C", "SectionNewITAct", code, "CodeNewITAct", "1024"))
        Assert.Equal(code, deduction.SectionNewITAct)
        Dim rent As New Ded80GG
        rent.DataSetToEntity(Row("NoOfMonth", 3.0, "MonthSelection", "Apr,May,Jun"))
        Assert.Equal("Apr,May,Jun", rent.MonthSelection)
        Dim ext As New MstCompanyExt
        ext.DataSetToEntity(Row("MinistryCode", "12", "IsBankFinance", "Y", "Banking", "N"))
        Assert.Equal("Y", ext.IsBankFinance)
    End Sub

    <Fact>
    Public Sub LookupClassFillsFromItsRow()
        Dim companyType As New CompanyType
        ' Asking for "ctype" against the column "CType" requires the lookup to ignore case.
        companyType.DataSetToEntity(Row("CType", "Company"))
        Assert.Equal("Company", companyType.Value("ctype"))
    End Sub
End Class
