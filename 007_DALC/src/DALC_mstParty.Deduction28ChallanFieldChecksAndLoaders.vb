' Checks form 28 deduction rows and challan entities, and loads the shared lookup data those
' checks read. Validate28dataOnlyDededuction_Briradex and ValidateChallanData turn a row or an
' entity into error text by calling the small IsValid* helpers, the duplicate lookups and the
' section checks. The duplicate lookups read class-level hash sets such as HS_glb28Deduction and
' HS_glb26Document, and the datasets dsEmployee and ds24Deductee. Those must be filled before
' validation runs, or every record looks new. LoadEmployee and LoadSection refill dsEmployee and
' dsSection from MySQL for one financial year.
Imports System.Data
Imports MySql.Data.MySqlClient
Partial Public Class DALC_mstParty

#Region "Global Variables"


#End Region

    ''' <summary>
    ''' Returns every problem found in one row, joined by ";" with no trailing separator, or an
    ''' empty string when the row passes. The If/ElseIf chain reports only the first failing field
    ''' check. The section, rate, duplicate, short-collection and total checks after it always run,
    ''' so one row can carry several messages.
    ''' </summary>
    Private Function Validate28dataOnlyDededuction_Briradex(ByVal dr As DataRow, ByVal CompName As String) As String
        Dim errorMessage As String = String.Empty
        Dim nextLine As String = ";"
        If String.IsNullOrEmpty(dr.Item("Fyear")) Then
            If Not errorMessage.Contains("Invalid Finnacial Year.") Then errorMessage += "Invalid Finnacial Year." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("CollectAmount")) Then
            If Not errorMessage.Contains("Invalid Amount of Collect.") Then errorMessage += "Invalid Amount of Collect." + nextLine
        ElseIf Val(dr.Item("CollectAmount")) <= 0 Then
            If Not errorMessage.Contains("Invalid Amount of Collect.") Then errorMessage += "Invalid Amount of Collect." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("Rate")) Then
            If Not errorMessage.Contains("Invalid Rate at which tax collected.") Then errorMessage += "Invalid Rate at which tax collected." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("TCS")) Then
            If Not errorMessage.Contains("Invalid TCS.") Then errorMessage += "Invalid TCS." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("Surcharge")) Then
            If Not errorMessage.Contains("Invalid Surcharge.") Then errorMessage += "Invalid Surcharge." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("Cess")) Then
            If Not errorMessage.Contains("Invalid Education Cess.") Then errorMessage += "Invalid Education Cess." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("TotalCollectedAmt")) Then
            If Not errorMessage.Contains("Invalid Total Amount of tax collected.") Then errorMessage += "Invalid Total Amount of tax collected." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("DocumentNo")) Then
            If Not errorMessage.Contains("Invalid  Document No.") Then errorMessage += "Invalid  Document No." + nextLine
        ElseIf Not String.IsNullOrEmpty(dr.Item("Reason").Trim()) And Not IsReasonValid2728(dr.Item("Reason").Trim()) Then
            If Not errorMessage.Contains("Invalid Reason.") Then errorMessage += "Invalid Reason." + nextLine
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso Not String.IsNullOrEmpty(dr.Item("LowerDeductionFlag").Trim()) AndAlso Not IsReasonValid2728(dr.Item("LowerDeductionFlag").Trim()) Then
            If Not errorMessage.Contains("Invalid Flag.") Then errorMessage += "Invalid Flag." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("Reason").Trim()) And Not String.IsNullOrEmpty(dr.Item("CertificateNo").Trim) Then
            If Not errorMessage.Contains("Invalid Reason.") Then errorMessage += "Invalid Reason." + nextLine
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso String.IsNullOrEmpty(dr.Item("LowerDeductionFlag").Trim()) AndAlso Not String.IsNullOrEmpty(dr.Item("CertificateNo").Trim()) Then
            If Not errorMessage.Contains("Invalid Flag.") Then errorMessage += "Invalid Flag." + nextLine
        ElseIf String.IsNullOrEmpty(dr.Item("CertificateNo").Trim()) And Not String.IsNullOrEmpty(dr.Item("Reason").Trim()) Then
            If dr.Item("Reason").Trim = "A" Then
                If Not errorMessage.Contains("Invalid Certificate No.") Then errorMessage += "Invalid Certificate No." + nextLine
            End If
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso String.IsNullOrEmpty(dr.Item("CertificateNo").Trim()) AndAlso Not String.IsNullOrEmpty(dr.Item("LowerDeductionFlag").Trim()) Then
            If dr.Item("LowerDeductionFlag").Trim = "A" Then
                If Not errorMessage.Contains("Invalid Certificate No.") Then errorMessage += "Invalid Certificate No." + nextLine
            End If
        End If

        ' The section check runs against Fyear whatever the field chain found, so its message can
        ' follow a field error.
        If Not IsSectionValid(dr.Item("Section"), dr.Item("Fyear")) Then
            If Not errorMessage.Contains("Section does not exist in database.") Then errorMessage += "Section does not exist in database." + nextLine
        End If

        ' The section-rate check applies only when CertificateNo is blank. When a certificate is
        ' given, a rate that differs from the section rate raises no error.
        If String.IsNullOrEmpty(dr.Item("CertificateNo").Trim()) And Not IsSectionRate28Valid_Briradex(dr) Then
            If Not errorMessage.Contains("Invalid Rate.") Then errorMessage += "Invalid Rate." + nextLine
        End If

        ' A DocumentNo already in HS_glb28Deduction counts as a duplicate unless IsModified is
        ' "Y", which marks the row as an edit of the stored record.
        If IsDeductionExist(dr.Item("DocumentNo"), "28") Then
            If Not "Y".Equals(dr.Item("IsModified")) Then
                If Not errorMessage.Contains("Deduction already exist in database.") Then errorMessage += "Deduction already exist in database." + nextLine
            End If
        End If

        ' Short collection is flagged only when the expected tax exceeds TCS both at two decimals
        ' and at whole units. For example, CollectAmount 1234 at Rate 1 gives 12.34: TCS 12 passes
        ' because 12 is not above 12, while TCS 11 fails both tests. Math.Round uses banker's
        ' rounding by default, so 12.5 becomes 12.
        If Math.Round(((dr("CollectAmount") * dr("Rate")) / 100), 2) > dr("TCS") Then
            If Math.Round(((dr("CollectAmount") * dr("Rate")) / 100), 0) > dr("TCS") Then
                If Not errorMessage.Contains("Short deduction.") Then errorMessage += "Short deduction." + nextLine
            End If
        End If
        ' TCS plus Surcharge plus Cess must equal TotalCollectedAmt exactly, for example 100 + 0 +
        ' 4 = 104, with no rounding tolerance.
        If dr("TCS") + dr("Surcharge") + dr("Cess") <> dr("TotalCollectedAmt") Then
            If Not errorMessage.Contains("Invalid Total Collected Amount.") Then errorMessage += "Invalid Total Collected Amount." + nextLine
        End If
        ' Drops the ";" left after the last message.
        If errorMessage.Length > 0 Then errorMessage = errorMessage.Substring(0, errorMessage.Length - 1)

        Return errorMessage
    End Function

    ''' <summary>
    ''' Returns the message of the first failing check, or Nothing when every check passes, because
    ''' errorMessage1 is assigned only in a failing branch; test the result with
    ''' String.IsNullOrEmpty. The required-field and arithmetic checks come before the checks that
    ''' need the database, so a record with a blank field never reaches the lookups.
    ''' </summary>
    Private Function ValidateChallanData(ByVal Data As Entity.Entity_PushChallanMaster, ByVal CompName As String) As String
        Dim errorMessage As String = String.Empty
        Dim errorMessage1 As String

        If String.IsNullOrEmpty(Data.Fyear) Then
            errorMessage1 = "Invalid Finnacial Year."
        ElseIf String.IsNullOrEmpty(Data.BSRCode) Then
            errorMessage1 = "Invalid BSR Code."
        ElseIf String.IsNullOrEmpty(Data.ChallanDate) Then
            errorMessage1 = "Invalid Date of Challan Deposit."
        ElseIf String.IsNullOrEmpty(Data.ChallanNo) Then
            errorMessage1 = "Invalid Challan No."
        ElseIf String.IsNullOrEmpty(Data.TotalChallanAmt) Then
            errorMessage1 = "Invalid Challan Amount."
        ElseIf String.IsNullOrEmpty(Data.Interest) Then
            errorMessage1 = "Invalid Interest Amount."
        ElseIf String.IsNullOrEmpty(Data.LateFee) Then
            errorMessage1 = "Invalid Late Fee Amount."
        ElseIf String.IsNullOrEmpty(Data.TDS) Then
            errorMessage1 = "Invalid TDS Amount."
        ElseIf String.IsNullOrEmpty(Data.Surcharge) Then
            errorMessage1 = "Invalid Surcharge Amount."
        ElseIf String.IsNullOrEmpty(Data.Cess) Then
            errorMessage1 = "Invalid Cess Amount."
        ElseIf String.IsNullOrEmpty(Data.Others) Then
            errorMessage1 = "Invalid Others Amount."
        ElseIf String.IsNullOrEmpty(Data.TotalChallanAmt_IncludingExcess) Then
            errorMessage1 = "Invalid TotalChallanAmt Including Excess."
        ElseIf Data.TotalChallanAmt_IncludingExcess <> Data.TotalChallanAmt + Data.Excess_Deposit + Data.Previous_Excess Then
            errorMessage1 = "Invalid Excess Amount."
        ElseIf String.IsNullOrEmpty(Data.DocumentNo.Trim()) Then
            errorMessage1 = "Invalid  Document No."
        ElseIf String.IsNullOrEmpty(Data.Form) Then
            errorMessage1 = "Invalid Form Type."
        ElseIf Not String.IsNullOrEmpty(Data.Form) AndAlso Not (Data.Form = "26Q" Or Data.Form = "27Q" Or Data.Form = "27EQ") Then
            errorMessage1 = "Invalid Form Type.Should be 26Q,27Q,27EQ."
        ElseIf String.IsNullOrEmpty(Data.Quarter) Then
            errorMessage1 = "Invalid Quarter."
        ElseIf Not String.IsNullOrEmpty(Data.Quarter) AndAlso Not (Data.Quarter = "Q1" Or Data.Quarter = "Q2" Or Data.Quarter = "Q3" Or Data.Quarter = "Q4") Then
            errorMessage1 = "Invalid Quarter.Should be Q1,Q2,Q3,Q4."
        ElseIf String.IsNullOrEmpty(Data.Tan) Then
            errorMessage1 = "Invalid TAN No."
        ElseIf Not IsValidAmount(Data) Then
            errorMessage1 = "Amount not Valid."
        ElseIf Not IsDataBaseValid() Then
            errorMessage1 = "Database not found."
        ElseIf Not String.IsNullOrEmpty(Data.Section.Trim()) AndAlso Not IsSectionValid(Data.Section, Data.Fyear) Then
            errorMessage1 = "Section does not exist in database."
        ElseIf IsChallanExist(Data.DocumentNo) AndAlso Not "Y".Equals(Data.IsModified) Then
            errorMessage1 = "Challan already exist in database."
        ElseIf IsChallanExcessDeposit(Data.ChallanNo, Data.ChallanDate, Data.BSRCode, Data.Excess_Deposit, Data.Previous_Excess) AndAlso Not "Y".Equals(Data.IsModified) Then
            errorMessage1 = "Same Challan No,BSR Code and Challan Date already exist in database.Excess Deposit entry allowed."
        End If
        ValidateChallanData = errorMessage1
    End Function

    ''' <summary>
    ''' True when TotalChallanAmt equals TDS + Surcharge + Cess + Interest + LateFee + Others, for
    ''' example 1000 + 100 + 40 + 10 + 0 + 0 = 1150. Blank components are first set to 0 on Data;
    ''' Others gets no such default.
    ''' </summary>
    Function IsValidAmount(ByVal Data As Entity.Entity_PushChallanMaster) As Boolean
        Dim result As Boolean = False
        If String.IsNullOrEmpty(Data.TDS) Then Data.TDS = 0
        If String.IsNullOrEmpty(Data.Surcharge) Then Data.Surcharge = 0
        If String.IsNullOrEmpty(Data.Cess) Then Data.Cess = 0
        If String.IsNullOrEmpty(Data.Interest) Then Data.Interest = 0
        If String.IsNullOrEmpty(Data.LateFee) Then Data.LateFee = 0
        If String.IsNullOrEmpty(Data.TotalChallanAmt) Then Data.TotalChallanAmt = 0
        If Data.TotalChallanAmt = Data.TDS + Data.Surcharge + Data.Cess + Data.Interest + Data.LateFee + Data.Others Then
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' True when the date that GetNumberDate builds from paymentdate falls in the year running from
    ''' 1 April FYear to 31 March FYear+1, with both days included; FYear 2024 accepts 1 Apr 2024
    ''' through 31 Mar 2025. The Boolean leaves through the String return type as "True" or "False",
    ''' and any conversion failure is logged and gives "False".
    ''' </summary>
    Function IsValidDate(ByRef paymentdate As Integer, ByVal FYear As Integer) As String
        Dim IsValidpaymentdate As Boolean = False
        Try
            Dim d As Date = GetNumberDate(paymentdate)
            d = Format(d, "dd/MMM/yyyy")
            Dim J As Integer = FYear + 1
            Dim strDate As String = "31/Mar/" & Val(J)
            If d >= "1/Apr/" & FYear And d <= strDate Then
                IsValidpaymentdate = True
            End If
        Catch ex As Exception
            CreateLog("Exception = " + ex.Message.ToString(), "DALC_mstParty", "IsValidDate")
        End Try
        Return IsValidpaymentdate
    End Function

    ''' <summary>
    ''' True when any character of the trimmed address is "@" (character code 64). Asc reads only
    ''' the first character of each Mid substring, so the loop tests one position per pass. No other
    ''' part of the address shape is checked, and blank input gives False.
    ''' </summary>
    Function IsValidEmailID(ByVal email As String)
        Dim IsValidEmail As Boolean = False
        email = email.Trim()
        If Trim(email) <> "" Then
            Dim length As Integer = Len(email)
            For i As Integer = 1 To length
                If Asc(Mid(Trim(email), i, Len(email))) = 64 Then
                    IsValidEmail = True
                End If
            Next
        End If
        Return IsValidEmail
    End Function

    ''' <summary>
    ''' Accepts "Y", "N" or an empty value, with a case-sensitive comparison. In VB a Nothing string
    ''' compares equal to "", so a missing indicator also passes.
    ''' </summary>
    Function IsValidGrossUpIndicator(ByVal grossup As String)
        Dim IsValidgrossup As Boolean = False
        If grossup = "Y" OrElse grossup = "N" OrElse grossup = "" Then
            IsValidgrossup = True
        End If
        Return IsValidgrossup
    End Function

    ''' <summary>
    ''' "A" and "B" must match exactly, while the long forms "Income Tax Act" and "DTAA" are matched
    ''' ignoring case.
    ''' </summary>
    Function IsValidTDS_DTAA(ByVal TDS_DTAA As String)
        Dim IsValidDTAA As Boolean = False
        If TDS_DTAA = "A" OrElse TDS_DTAA = "B" OrElse TDS_DTAA.ToUpper() = "Income Tax Act".ToUpper() OrElse TDS_DTAA.ToUpper() = "DTAA".ToUpper() Then
            IsValidDTAA = True
        End If
        Return IsValidDTAA
    End Function

    ''' <summary>
    ''' Looks up DocumentNo in the hash set for the form type "26", "27", "28" or "24 Deductee". Any
    ''' other form type, a set that is Nothing or an empty set gives False, so nothing is reported
    ''' as existing before the sets are filled.
    ''' </summary>
    Function IsDeductionExist(ByVal DocumentNo As String, ByVal FormType As String) As Boolean
        Dim exist As Boolean = False
        If FormType = "26" Then
            If Not HS_glb26Deduction Is Nothing AndAlso HS_glb26Deduction.Count > 0 Then
                If HS_glb26Deduction.Contains(DocumentNo) Then exist = True
            End If
        ElseIf FormType = "27" Then
            If Not HS_glb27Deduction Is Nothing AndAlso HS_glb27Deduction.Count > 0 Then
                If HS_glb27Deduction.Contains(DocumentNo) Then exist = True
            End If
        ElseIf FormType = "28" Then
            If Not HS_glb28Deduction Is Nothing AndAlso HS_glb28Deduction.Count > 0 Then
                If HS_glb28Deduction.Contains(DocumentNo) Then exist = True
            End If
        ElseIf FormType = "24 Deductee" Then
            If Not HS_glb24Deduction Is Nothing AndAlso HS_glb24Deduction.Count > 0 Then
                If HS_glb24Deduction.Contains(DocumentNo) Then exist = True
            End If
        End If
        Return exist
    End Function

    ''' <summary>
    ''' True when the employee with this PAN already has a ds24Deductee row for the month. The PAN
    ''' is found in dsEmployee, with single quotes doubled for the Select filter, and the first
    ''' match's SerialNo serves as EmpId. The month is characters 5 and 6 of MonthOfPayment, so
    ''' "202406" gives 6. An unknown PAN makes the (0) index throw; that and any other exception is
    ''' swallowed and gives False.
    ''' </summary>
    Function IsDeductionExistMonth(ByVal PAN As String, ByVal MonthOfPayment As String) As Boolean
        Dim exist As Boolean = False
        Try
            If Not dsEmployee Is Nothing AndAlso dsEmployee.Tables.Count > 0 AndAlso dsEmployee.Tables(0).Rows.Count > 0 Then
                Dim EmpID = Val(dsEmployee.Tables(0).Select("strPan='" & Replace(PAN, "'", "''") & "'")(0)("SerialNo"))
                If EmpID > 0 Then
                    If Not ds24Deductee Is Nothing AndAlso ds24Deductee.Tables.Count > 0 AndAlso ds24Deductee.Tables(0).Rows.Count > 0 Then
                        Dim dr() = ds24Deductee.Tables(0).Select("EmpId=" & EmpID & " and MonthOfPayment=" & Val(MonthOfPayment.Substring(4, 2)))
                        If dr.Length > 0 Then
                            exist = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return exist
    End Function

    ''' <summary>
    ''' Uses the same lookup as IsDeductionExist but against the HS_glb*Document sets, and only for
    ''' "26", "27" and "28". Other form types give False.
    ''' </summary>
    Function IsDuplicateDocNo(ByVal DocumentNo As String, ByVal FormType As String) As Boolean
        Dim exist As Boolean = False
        If FormType = "26" Then
            If Not HS_glb26Document Is Nothing AndAlso HS_glb26Document.Count > 0 Then
                If HS_glb26Document.Contains(DocumentNo) Then exist = True
            End If
        ElseIf FormType = "27" Then
            If Not HS_glb27Document Is Nothing AndAlso HS_glb27Document.Count > 0 Then
                If HS_glb27Document.Contains(DocumentNo) Then exist = True
            End If
        ElseIf FormType = "28" Then
            If Not HS_glb28Document Is Nothing AndAlso HS_glb28Document.Count > 0 Then
                If HS_glb28Document.Contains(DocumentNo) Then exist = True
            End If
        End If

        Return exist
    End Function

    ''' <summary>
    ''' Replaces dsEmployee for the given year. Exceptions are logged and give False, leaving the
    ''' previous data in place.
    ''' </summary>
    Function LoadEmployee(ByVal DatabaseName As String, ByVal Fyear As String) As Boolean
        ' ConnectionType is class-level state and is set to MySQL before DALC_GetDataSet runs, as
        ' in LoadSection. The query is keyed "mstEmployee", which is also the main table name
        ' given to GetDataSetAll. IsDeductionExistMonth later reads strPAN and SerialNo from the
        ' result.
        Try
            ConnectionType = ConType.MySQL
            Dim BALC_Gen As New DALC_General
            Dim BALC_GetDT As New DALC_GetDataSet
            Dim SqlQueryDict As New Dictionary(Of String, String)
            SqlQueryDict.Add("mstEmployee", "Select SerialNo,strPAN,strempName from mstEmployee")
            'Get the MasterTable in DataSet
            If SqlQueryDict.Count > 0 Then
                dsEmployee = BALC_GetDT.GetDataSetAll(SqlQueryDict, Fyear, "mstEmployee", DatabaseName)
            End If
            Return True
        Catch ex As Exception
            CreateLog("Exception = " + ex.Message.ToString(), "DALC_mstParty", "LoadEmployee")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Refills dsSection with section and party lookups, choosing the queries by whether CompID and
    ''' FormType are given. Returns True on success and False when FormType or CompID is
    ''' non-numeric. An exception is swallowed without logging, and the function then ends with no
    ''' Return, so it also gives False.
    ''' </summary>
    Function LoadSection(ByVal DatabaseName As String, ByVal Fyear As String, ByVal FormType As String, ByVal CompID As String) As Boolean
        Try
            ConnectionType = ConType.MySQL
            Dim BALC_Gen As New DALC_General
            Dim BALC_GetDT As New DALC_GetDataSet
            Dim SqlQueryDict As New Dictionary(Of String, String)
            ' FormType and CompID are concatenated into the SQL text, so they must be blank or
            ' numeric. Fyear is concatenated as well and is compared as a number below.
            If (FormType <> "" AndAlso Not IsNumeric(FormType)) OrElse (CompID <> "" AndAlso Not IsNumeric(CompID)) Then
                Return False
            End If
            If CompID <> "" Then
                If FormType <> "" Then
                    ' SectionRate is loaded only from 2020 on. From 2026 SectionDetail also brings
                    ' SectionNewITAct and CodeNewITAct. With a CompID, the general rows (PartyId
                    ' 0) are limited to the year from 2026 on, and not before.
                    If Fyear >= 2020 Then
                        SqlQueryDict.Add("SectionRate", "Select * from SectionRate where form=" + FormType + " order by taxrate")
                    End If

                    If Fyear >= 2026 Then
                        SqlQueryDict.Add("SectionDetail", "Select PartyId,TaxSection,Description,TaxRate,Form,Surcharge,SectionNewITAct, CodeNewITAct from SectionDetail where PartyId = 0 and form=" + FormType + " and fyear=" + Fyear + " order by taxrate")
                        SqlQueryDict.Add("SectionDetailWithParty", "Select PartyId,TaxSection,Description,TaxRate,Form,Surcharge,SectionNewITAct, CodeNewITAct from SectionDetail where PartyId > 0 and form=" + FormType + " and fyear=" + Fyear + " and CompID=" + CompID + " order by taxrate")
                    Else
                        SqlQueryDict.Add("SectionDetail", "Select PartyId,TaxSection,Description,TaxRate,Form,Surcharge from SectionDetail where PartyId = 0 and form=" + FormType + " order by taxrate")
                        SqlQueryDict.Add("SectionDetailWithParty", "Select PartyId,TaxSection,Description,TaxRate,Form,Surcharge from SectionDetail where PartyId > 0 and form=" + FormType + " and fyear=" + Fyear + " and CompID=" + CompID + " order by taxrate")
                    End If

                    ' Residency follows the form type: "27" gives Non-Resident, "28" gives
                    ' Resident For TCS, and any other number gives Resident. mstParty is loaded
                    ' only when FormType is given, and in this branch it is also limited to the
                    ' year and company.
                    Dim resd As String = "Resident"
                    If FormType = "27" Then
                        resd = "Non-Resident"
                    ElseIf FormType = "28" Then
                        resd = "Resident For TCS"
                    End If
                    SqlQueryDict.Add("mstParty", "Select Id,PANNo,PName,PartyDisplayName from mstParty where Residency='" + resd + "' and fyear=" + Fyear + " and CompID=" + CompID)

                Else
                    If Fyear >= 2020 Then
                        SqlQueryDict.Add("SectionRate", "Select * from SectionRate order by taxrate")
                    End If
                    SqlQueryDict.Add("SectionDetail", "Select PartyId,TaxSection,Description,TaxRate from SectionDetail where PartyId = 0  order by taxrate")
                    SqlQueryDict.Add("SectionDetailWithParty", "Select PartyId,TaxSection,Description,TaxRate from SectionDetail where PartyId > 0 and fyear=" + Fyear + " and CompID=" + CompID + " order by taxrate")
                End If
            Else
                ' Without a CompID, the party-specific rows (PartyId > 0) come from every company
                ' and year, and mstParty is filtered by residency alone.
                If FormType <> "" Then
                    If Fyear >= 2020 Then
                        SqlQueryDict.Add("SectionRate", "Select * from SectionRate where form=" + FormType + " order by taxrate")
                    End If

                    If Fyear >= 2026 Then
                        SqlQueryDict.Add("SectionDetail", "Select PartyId,TaxSection,Description,TaxRate,Form,Surcharge,SectionNewITAct, CodeNewITAct from SectionDetail where PartyId = 0 and form=" + FormType + " order by taxrate")
                        SqlQueryDict.Add("SectionDetailWithParty", "Select PartyId,TaxSection,Description,TaxRate,Form,Surcharge,SectionNewITAct, CodeNewITAct from SectionDetail where PartyId > 0 and form=" + FormType + " order by taxrate")
                    Else
                        SqlQueryDict.Add("SectionDetail", "Select PartyId,TaxSection,Description,TaxRate,Form,Surcharge from SectionDetail where PartyId = 0 and form=" + FormType + " order by taxrate")
                        SqlQueryDict.Add("SectionDetailWithParty", "Select PartyId,TaxSection,Description,TaxRate,Form,Surcharge from SectionDetail where PartyId > 0 and form=" + FormType + " order by taxrate")
                    End If

                    Dim resd As String = "Resident"
                    If FormType = "27" Then
                        resd = "Non-Resident"
                    ElseIf FormType = "28" Then
                        resd = "Resident For TCS"
                    End If
                    SqlQueryDict.Add("mstParty", "Select Id,PANNo,PName,PartyDisplayName from mstParty where Residency='" + resd + "'")

                Else
                    ' Without a form type the SectionDetail queries select only four columns, so
                    ' readers of dsSection cannot rely on Form or Surcharge being present.
                    If Fyear >= 2020 Then
                        SqlQueryDict.Add("SectionRate", "Select * from SectionRate order by taxrate")
                    End If
                    SqlQueryDict.Add("SectionDetail", "Select PartyId,TaxSection,Description,TaxRate from SectionDetail where PartyId = 0 order by taxrate")
                    SqlQueryDict.Add("SectionDetailWithParty", "Select PartyId,TaxSection,Description,TaxRate from SectionDetail where PartyId > 0 order by taxrate")
                End If
            End If
            'Get the MasterTable in DataSet
            If SqlQueryDict.Count > 0 Then
                ' dsSection is replaced only when GetDataSetAll returns, because an exception
                ' skips this assignment and leaves the previous data in place.
                dsSection = BALC_GetDT.GetDataSetAll(SqlQueryDict, Fyear, "SectionDetail", DatabaseName)
            End If
            Return True
        Catch ex As Exception

        End Try
    End Function

End Class
