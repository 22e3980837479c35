' Loads existing deduction rows, staging party rows and challan rows through DALC_GetDataSet, each
' loader first setting the shared connection type to MySQL, and keeps lookups in class-level
' state. The deduction loaders rebuild hashtables that map each non-blank DocumentNo to the ID of
' its first row. LoadChallan fills dsChallan, which IsChallanExist and IsChallanExcessDeposit then
' search in memory. Both checks return False until dsChallan holds rows. Exceptions in the loaders
' are caught with no action, so callers get whatever was assigned before the failure.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class DALC_mstParty

    Public Function LoadExisting24Deduction(ByVal DatabaseName As String, ByVal Fyear As String) As DataSet
        DALC_GlobalVar.ConnectionType = ConType.MySQL

        Dim objDALC_General As New DALC_General
        Dim objDataSet As DALC_GetDataSet

        objDataSet = New DALC_GetDataSet
        Dim strQry As String = ""
        ' The table is replaced on every call, so keys from an earlier load never carry over. If
        ' an exception occurs, it keeps only the rows added before it.
        HS_glb24Deduction = New Hashtable

        ' Assigned before the query, so if GetDataSet throws, the caller gets this empty DataSet.
        ds24Deductee = New DataSet
        Try
            strQry = "Select ID,DocumentNo,EmpID,MonthOfPayment from salarydeducteeonly"

            ' The query has no year filter; Fyear is only converted with CInt and passed to
            ' GetDataSet. A non-numeric year throws here and leaves the empty DataSet in place.
            ds24Deductee = objDataSet.GetDataSet(strQry, CInt(Fyear), "Deduction", DatabaseName)
            For Each objDr As DataRow In ds24Deductee.Tables("Deduction").Rows
                If IsDBNull(objDr("DocumentNo")) = False Then
                    If (objDr("DocumentNo").ToString.Trim <> "") Then
                        ' The first row for a document wins. For example, rows with DocumentNo "A"
                        ' and IDs 5 then 9 leave A mapped to 5. Keys are the raw field values, not
                        ' the trimmed text.
                        If (HS_glb24Deduction.Contains(objDr("DocumentNo")) = False) Then HS_glb24Deduction.Add(objDr("DocumentNo"), objDr("ID"))
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Return ds24Deductee
    End Function

    Public Function LoadExistingDeduction(ByVal DatabaseName As String, ByVal Fyear As String, ByVal FormType As String, ByVal CompID As String) As DataSet
        DALC_GlobalVar.ConnectionType = ConType.MySQL

        Dim objDALC_General As New DALC_General
        Dim objDataSet As DALC_GetDataSet

        objDataSet = New DALC_GetDataSet
        Dim strQry As String = ""
        ' Both tables are reset whatever FormType is. A load for "26" therefore also empties the
        ' "28" table.
        HS_glb26Deduction = New Hashtable
        HS_glb28Deduction = New Hashtable

        Dim objDs_Deduction As DataSet
        Try
            ' When CompID is given, rows are limited to that year and company, and CompID must
            ' convert with CLng. When it is empty, the whole table is read.
            If CompID <> "" Then
                If FormType = "26" Then
                    strQry = "Select ID,DocumentNo from detailoftaxded26 where fyear=" & CInt(Fyear) & " and CompID=" & CLng(CompID)
                ElseIf FormType = "28" Then
                    strQry = "Select ID,DocumentNo from detailoftaxded27eq where fyear=" & CInt(Fyear) & " and CompID=" & CLng(CompID)
                End If
            Else
                If FormType = "26" Then
                    strQry = "Select ID,DocumentNo from detailoftaxded26"
                ElseIf FormType = "28" Then
                    strQry = "Select ID,DocumentNo from detailoftaxded27eq"
                End If
            End If

            ' If the conversion or the query throws, objDs_Deduction is never assigned and the
            ' function returns Nothing.
            objDs_Deduction = objDataSet.GetDataSet(strQry, CInt(Fyear), "Deduction", DatabaseName)
            For Each objDr As DataRow In objDs_Deduction.Tables("Deduction").Rows
                If IsDBNull(objDr("DocumentNo")) = False Then
                    If (objDr("DocumentNo").ToString.Trim <> "") Then
                        If FormType = "26" Then
                            If (HS_glb26Deduction.Contains(objDr("DocumentNo")) = False) Then HS_glb26Deduction.Add(objDr("DocumentNo"), objDr("ID"))
                        ElseIf FormType = "28" Then
                            If (HS_glb28Deduction.Contains(objDr("DocumentNo")) = False) Then HS_glb28Deduction.Add(objDr("DocumentNo"), objDr("ID"))
                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Return objDs_Deduction
    End Function

    ''' <summary>
    ''' Each FormType ("26", "27", "28", "24", "24 Deductee") reads a different staging table and
    ''' column set for one TAN and year. Quotes in Tan are doubled before it is placed in the SQL
    ''' text.
    ''' </summary>
    Public Function LoadStagingDistinctParty(ByVal Tan As String, ByVal Fyear As String, ByVal FormType As String) As DataSet
        DALC_GlobalVar.ConnectionType = ConType.MySQL

        Dim objDALC_General As New DALC_General
        Dim objDataSet As DALC_GetDataSet

        objDataSet = New DALC_GetDataSet

        Dim strQry As String = ""

        Dim objDs_DistinctParty As DataSet
        Try
            If FormType = "26" Then
                strQry = "Select distinct Tan,Fyear,DeducteeName, PAN, Section, Rate, CertificateNo, Sec194C, Sec194I, Sec194J from tds_partymaster where TAN='" & Replace(Tan, "'", "''") & "' and FYear=" & CInt(Fyear)
            ElseIf FormType = "27" Then
                strQry = "Select distinct Tan,Fyear,DeducteeName, PAN, Section, Rate, CertificateNo,Nature_Of_Remittance,Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No,Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent from tds_27partymaster where TAN='" & Replace(Tan, "'", "''") & "' and FYear=" & CInt(Fyear)
            ElseIf FormType = "28" Then
                strQry = "Select distinct Tan,Fyear,CollecteeName, PAN, Section, Rate, CertificateNo, Is_Collectee_NonResident, Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs,Is_Services_for_which_cash_received_exceeds_2_lacs,Is_Sale_of_Motor_vehicle_of_more_than_10_lacs,Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap,Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease, Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption, Is_Purchase_of_Coal_Lignite_or_Iron_Ore, Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package,Is_Foreign_Remittance_under_LRS_for_education,Is_Foreign_Remittance_under_LRS_in_other_cases,Is_Receipt_on_Sale_of_other_goods from tds_28partymaster where TAN='" & Replace(Tan, "'", "''") & "' and FYear=" & CInt(Fyear)
            ElseIf FormType = "24" Then
                strQry = "Select distinct Tan,Fyear,EmployeeName, PAN,DOJ,DOL,EmpStatus from tds_24partymaster where TAN='" & Replace(Tan, "'", "''") & "' and FYear=" & CInt(Fyear)
            ElseIf FormType = "24 Deductee" Then
                strQry = "Select distinct Tan,Fyear,EmployeeName, PAN from tds_24deductee where TAN='" & Replace(Tan, "'", "''") & "' and FYear=" & CInt(Fyear)
            End If

            ' Always reads from the "tdsstaging" database, whatever database the caller works
            ' with. An exception leaves the result as Nothing.
            objDs_DistinctParty = objDataSet.GetDataSet(strQry, CInt(Fyear), "DistinctParty", "tdsstaging")
        Catch Ex As Exception
            'Do nothing
        End Try
        Return objDs_DistinctParty
    End Function

    ''' <summary>
    ''' The result goes to dsChallan for the two check functions below. The function sets no return
    ''' value of its own.
    ''' </summary>
    Public Function LoadChallan(ByVal DatabaseName As String, ByVal Fyear As String)
        Try
            dsChallan = New DataSet
            DALC_GlobalVar.ConnectionType = ConType.MySQL

            Dim objDataSet As New DALC_GetDataSet
            ' The join yields one row per matching TaxDeducted and TaxDeductedExt pair. DocumentNo
            ' comes from the extension table, and IsChallanExist matches on it.
            dsChallan = objDataSet.GetDataSet("Select TaxDeducted.SerialNo, TaxDeductedExt.DocumentNo, TaxDeducted.DepositId, TaxDeducted.BankChallanno, TaxDeducted.DateOfPayment, TaxDeducted.BranchCode from TaxDeducted join TaxDeductedExt on TaxDeductedExt.SerialNo=TaxDeducted.Serialno", CInt(Fyear), "TaxDeducted", DatabaseName)

        Catch Ex As Exception
            'Do nothing
        End Try
    End Function

    ''' <summary>
    ''' Performs an exact match on DocumentNo in the cached challan rows, with quotes doubled so
    ''' that a value such as O'Neil stays one literal. The result is False when LoadChallan has not
    ''' run or found no rows.
    ''' </summary>
    Public Function IsChallanExist(ByVal DocumentNo As String) As Boolean
        IsChallanExist = False
        If Not dsChallan Is Nothing Then
            If dsChallan.Tables.Count > 0 AndAlso Not dsChallan.Tables("TaxDeducted") Is Nothing AndAlso dsChallan.Tables("TaxDeducted").Rows.Count > 0 Then
                If dsChallan.Tables("TaxDeducted").Select("DocumentNo='" & Replace(DocumentNo, "'", "''") & "'").Length > 0 Then
                    IsChallanExist = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only when a cached challan matches the number, payment date and BSR code and
    ''' both excess amounts are zero. For example, a matching row with ExcessDeposit 0 and
    ''' PreviousExcess 0 gives True, while ExcessDeposit 500 gives False even though the row exists.
    ''' </summary>
    Public Function IsChallanExcessDeposit(ByVal ChallanNo As String, ByVal ChallanDate As Double, ByVal BSRCode As String, ByVal ExcessDeposit As Double, ByVal PreviousExcess As Double) As Boolean
        IsChallanExcessDeposit = False
        If Not dsChallan Is Nothing Then
            If dsChallan.Tables.Count > 0 AndAlso Not dsChallan.Tables("TaxDeducted") Is Nothing AndAlso dsChallan.Tables("TaxDeducted").Rows.Count > 0 Then
                ' ChallanDate is written into the filter as a bare number, so it must be in the
                ' same numeric form as the DateOfPayment column for the comparison to match.
                If dsChallan.Tables("TaxDeducted").Select("BankChallanno='" & Replace(ChallanNo, "'", "''") & "' And DateOfPayment=" & ChallanDate & " And BranchCode='" & Replace(BSRCode, "'", "''") & "'").Length > 0 Then
                    If ExcessDeposit = 0 AndAlso PreviousExcess = 0 Then
                        IsChallanExcessDeposit = True
                    End If
                End If
            End If
        End If
    End Function
End Class
