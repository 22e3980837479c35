' Pushes staged challan records into per-company databases and checks staged deduction rows before
' they are accepted. InsertChallanFromStaging groups the input by TAN and financial year and
' resolves a company database for each pair. It loads section data once per pair and challan data
' once per record, then validates each record and either inserts it or adds it to the returned
' error list. The two private validators test a DataRow rule by rule and stop at the first
' failure. They depend on class-level state set elsewhere: dsSection, dsChallan, dsEmployee and
' HS_glb26Document.
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports Oracle.ManagedDataAccess.Client
Imports Entity
Imports System.Linq
Imports System.IO
Partial Public Class DALC_mstParty


#Region "26Q Staging Methods"

    ''' <summary>
    ''' Returns one Push_ErrorList entry for each record that ValidateChallanData rejects. Accepted
    ''' records are inserted and add no entry, so empty input returns an empty list.
    ''' </summary>
    Public Function InsertChallanFromStaging(obj_PushPartyMaster As List(Of Entity_PushChallanMaster)) As List(Of Push_ErrorList)
        CreateLogStaging("Start", "DALC_mstParty", "InsertChallanFromStaging")
        Dim errList As New List(Of Push_ErrorList)
        Dim obj_ErrorList As Push_ErrorList
        Dim FYear As Integer = 0
        Dim TAN As String = ""
        Dim CompName As String = ""
        Dim dynamicid As String = ""

        Dim ConnList As New ArrayList
        ' Grouping on an anonymous type with Key fields yields one representative record per
        ' distinct Tan/Fyear pair. For example, records (T1,2024), (T1,2024) and (T1,2025) give
        ' two iterations.
        For Each PartyMaster In obj_PushPartyMaster.GroupBy(Function(p) New With {Key .Tan = p.Tan, Key .Fyear = p.Fyear}).Select(Function(p) p.FirstOrDefault()).ToList()
            TAN = PartyMaster.Tan
            FYear = PartyMaster.Fyear
            LoadCompany()
            CompName = GetCompName(TAN, FYear)
            ' When no company is found, the empty name is not added to ConnList, but the group's
            ' records are still processed with that empty name.
            If CompName <> "" Then
                If IsCoreDb = True Then
                    ' In core-database mode the resolved name has the form "name-id". For example,
                    ' "DBX-7" gives dynamicid "7" and CompName "DBX".
                    dynamicid = CompName.Split("-")(1)
                    CompName = CompName.Split("-")(0)
                End If

                ConnList.Add(CompName)
            End If

            CreateLogStaging("DatabaseName:" & CompName, "DALC_mstParty", "InsertChallanFromStaging")
            ' The representative stands for the whole group, so the full input is filtered again
            ' to get every record for the current pair.
            Dim FilteredPushPartyMaster As List(Of Entity_PushChallanMaster) = obj_PushPartyMaster.Where(Function(p) p.Tan = TAN AndAlso p.Fyear = FYear).ToList()
            LoadSection(CompName, FYear, "", dynamicid)
            For Each pm As Entity_PushChallanMaster In FilteredPushPartyMaster
                ' LoadChallan runs again before every record, not once per group, so each
                ' validation and insert follows a fresh load.
                LoadChallan(CompName, FYear)
                CreateLogStaging("Challanvalidation start." & pm.DocumentNo & "::" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "DALC_mstParty", "InsertChallanFromStaging")
                Dim ChallanMessage As String = ValidateChallanData(pm, CompName)
                CreateLogStaging("Challanvalidation done." & pm.DocumentNo & "::" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "DALC_mstParty", "InsertChallanFromStaging")
                ' Any non-empty message rejects the record. Its DocumentNo, Fyear and ID are
                ' copied so the caller can match the error to the source row.
                If Not String.IsNullOrEmpty(ChallanMessage) Then

                    obj_ErrorList = New Push_ErrorList
                    obj_ErrorList.DocumentNo = pm.DocumentNo
                    obj_ErrorList.ErrorMessage = ChallanMessage
                    obj_ErrorList.FYear = pm.Fyear
                    obj_ErrorList.ID = pm.ID

                    errList.Add(obj_ErrorList)
                Else
                    CreateLogStaging("InsertChallan start" & pm.DocumentNo & "::" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "DALC_mstParty", "InsertChallanFromStaging")

                    ' The insert receives the group's FYear and the shared dsSection and dsChallan
                    ' datasets rather than values taken from the record.
                    InsertChallanByQuery(pm, FYear, CompName, dsSection, dsChallan)
                    CreateLogStaging("InsertChallan done" & pm.DocumentNo & "::" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "DALC_mstParty", "InsertChallanFromStaging")
                End If
            Next
            ' Once more than 20 database names have built up, their connections are closed and the
            ' list starts over. If KillConnections throws, the error is only logged and ConnList
            ' keeps its names, so the check repeats after the next group.
            If ConnList.Count > 20 Then
                Try
                    Dim obj_DALC As New DALC_General()
                    obj_DALC.KillConnections(ConnList)
                    ConnList = New ArrayList()


                Catch ex As Exception
                    CreateLogStaging("While Killing MySql Process after 20 Exception = " & ex.Message, "DALC_mstParty", "InsertChallanFromStagingByProc")
                End Try
            End If

        Next
        ' The final cleanup closes connections for any names still in the list. A failure here is
        ' logged and not rethrown, so the error list is still returned.
        If ConnList.Count > 0 Then
            Try
                Dim obj_DALC As New DALC_General()
                obj_DALC.KillConnections(ConnList)
                ConnList = Nothing


            Catch ex As Exception
                CreateLogStaging("While Killing MySql Process Exception = " & ex.Message, "DALC_mstParty", "InsertChallanFromStaging")
            End Try
        End If


        Return errList
    End Function

    
    ''' <summary>
    ''' Returns the message of the first rule that fails, checked top to bottom. If every rule
    ''' passes, errList was never assigned, so the function returns Nothing rather than an empty
    ''' string.
    ''' </summary>
    Private Function ValidateDataOnlyDededuction_New(dr As DataRow, ByVal CompName As String) As String
        Dim errList As String
        Dim ReturnMessage As String = String.Empty

        ' The duplicate-document checks here and the existing-deduction check further down run
        ' only when staging_allowduplicatedoc.enc is absent from the application directory.
        If Not File.Exists(My.Application.Info.DirectoryPath & "\staging_allowduplicatedoc.enc") Then

            If (IsDuplicateDocNo(dr("DocumentNo"), "26") = True) Then
                errList = "Duplicate Document No."
                Return errList
            Else
                ' Each new document number is stored with the next sequence value, Count + 1. For
                ' example, the third new document gets 3.
                If Not (HS_glb26Document.Contains(dr("DocumentNo"))) Then
                    HS_glb26Document.Add(dr("DocumentNo"), HS_glb26Document.Count + 1)
                End If
            End If
        End If

        If String.IsNullOrEmpty(dr("Section")) Then
            errList = "Invalid Section."
            Return errList
        ElseIf String.IsNullOrEmpty(dr("PaymentAmount")) Then
            errList = "Invalid Amount of payment/ credit."
            Return errList
        ElseIf Val(dr("PaymentAmount")) <= 0.0 Then
            errList = "Invalid Amount of payment/ credit."
            Return errList
        ElseIf String.IsNullOrEmpty(dr("PaymentDate")) OrElse Not CBool(IsValidDate(dr("PaymentDate"), dr("Fyear"))) Then
            errList = "Invalid Date On which amount paid / credited"
            Return errList
        ElseIf String.IsNullOrEmpty(dr("Rate")) Then
            errList = "Invalid Rate at which tax deducted."
            Return errList
        ElseIf String.IsNullOrEmpty(dr("TDS")) Then
            errList = "Invalid TDS."
            Return errList
        ElseIf String.IsNullOrEmpty(dr("Surcharge")) Then
            errList = "Invalid Surcharge."
            Return errList
        ElseIf String.IsNullOrEmpty(dr("Cess")) Then
            errList = "Invalid Education Cess."
            Return errList
        ElseIf String.IsNullOrEmpty(dr("TotalDeductedAmt")) Then
            errList = "Invalid Total Amount Of tax deducted."
            Return errList
        ElseIf (String.IsNullOrEmpty(dr("DocumentNo"))) Then
            errList = "Invalid  Document No."
            Return errList
        ElseIf Not String.IsNullOrEmpty(dr("Reason").Trim()) _
                AndAlso Not IsReasonValid(dr("Reason").Trim()) Then
            ' A non-blank Reason must pass IsReasonValid. The following branch applies the same
            ' check to LowerDeductionFlag, but only when the table has that column.
            errList = "Invalid Reason."
            Return errList
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso Not String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim()) _
                AndAlso Not IsReasonValid(dr("LowerDeductionFlag").Trim()) Then
            errList = "Invalid Flag."
            Return errList
        ElseIf String.IsNullOrEmpty(dr("Reason").Trim()) AndAlso _
            Not String.IsNullOrEmpty(dr("CertificateNo").Trim()) Then
            ' A certificate number without a Reason is rejected. The next branch applies the same
            ' pairing rule to LowerDeductionFlag.
            errList = "Invalid Reason."
            Return errList
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim()) _
                AndAlso Not String.IsNullOrEmpty(dr("CertificateNo").Trim()) Then
            errList = "Invalid Flag."
            Return errList
        ElseIf String.IsNullOrEmpty(dr("CertificateNo").Trim()) AndAlso
            Not String.IsNullOrEmpty(dr("Reason").Trim()) AndAlso dr("Reason").Trim() = "A" Then
            ' A Reason or flag of "A" requires a certificate number.
            errList = "Invalid Certificate No."
            Return errList
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso
                String.IsNullOrEmpty(dr("CertificateNo").Trim()) AndAlso
            Not String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim()) AndAlso dr("LowerDeductionFlag").Trim() = "A" Then
            errList = "Invalid Certificate No."
            Return errList
        ElseIf dr("PAN").Length <> 10 Then
            errList = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            Return errList
        ElseIf Val(dr("Fyear")) >= 2026 AndAlso
                    (String.IsNullOrEmpty(dr("CertificateNo").Trim()) And
                 IsSectionRateValid_New_2026(dr) = False) Then
            ' Because this uses And rather than AndAlso, the rate function is called even when a
            ' certificate number is present. The result only counts when there is no certificate.
            ' Fyear 2026 and later uses the 2026 rate rules; earlier years use
            ' IsSectionRateValid_New.
            errList = "Invalid Rate."
            Return errList
        ElseIf Val(dr("Fyear")) < 2026 AndAlso
                    (String.IsNullOrEmpty(dr("CertificateNo").Trim()) And
                 IsSectionRateValid_New(dr) = False) Then
            errList = "Invalid Rate."
            Return errList
        ElseIf Not File.Exists(My.Application.Info.DirectoryPath & "\staging_allowduplicatedoc.enc") AndAlso (IsDeductionExist(dr("DocumentNo"), "26") AndAlso Not "Y".Equals(dr("IsModified"))) Then
            ' A deduction that already exists is accepted only when IsModified is "Y".
            errList = "Deduction already exist In database."
            Return errList
        ElseIf Math.Round(dr("PaymentAmount") * dr("Rate") / 100, 2) > dr("TDS") AndAlso
                Math.Round(dr("PaymentAmount") * dr("Rate") / 100, 0) > dr("TDS") Then
            ' A row is short only when the expected tax exceeds TDS at both two-decimal and
            ' whole-number rounding. For example, 1010 at rate 1 gives 10.10 and 10; with a TDS of
            ' 10, the second comparison fails, so the row passes.
            errList = "Short deduction."
            Return errList
        ElseIf dr("TDS") + dr("Surcharge") + dr("Cess") <> dr("TotalDeductedAmt") Then
            ' The sum must match exactly. For example, a TDS of 100, a surcharge of 0 and a cess
            ' of 4 require a total of 104.
            errList = "Invalid Total Deducted Amount."
            Return errList

        End If
        Return errList
    End Function

    ''' <summary>
    ''' Checks a staged 24 Deductee row in a fixed order and returns an empty string when every rule
    ''' passes.
    ''' </summary>
    Private Function ValidateDeducteeDataOnly24Dededuction(dr As DataRow, ByVal CompName As String) As String
        Dim ReturnMessage As String = String.Empty
        If String.IsNullOrEmpty(dr("EmployeeName")) Then
            ReturnMessage = "Invalid Employee Name."
            Return ReturnMessage
        ElseIf String.IsNullOrEmpty(dr("PAN")) Then
            ReturnMessage = "Invalid PAN."
            Return ReturnMessage
        ElseIf String.IsNullOrEmpty(dr("Tan")) Then
            ReturnMessage = "Invalid TAN."
            Return ReturnMessage
        ElseIf String.IsNullOrEmpty(dr("Fyear")) Then
            ReturnMessage = "Invalid Finnacial Year."
            Return ReturnMessage
        ElseIf dr("PAN").Length <> 10 Then
            ReturnMessage = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            Return ReturnMessage
        ElseIf String.IsNullOrEmpty(dr("GrossAmount")) Then
            ReturnMessage = "Invalid Gross Amount."
            Return ReturnMessage
        ElseIf dr("DateofPayment").ToString().Trim.Length < 6 Then
            ReturnMessage = "Invalid Date of Payment."
            Return ReturnMessage
        ElseIf Not IsTANValid(dr("Tan")) Then
            ReturnMessage = "TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric, Last 1 Is Alphabet)"
            Return ReturnMessage
        ElseIf (GetCompName(dr("Tan"), dr("Fyear")) = "") Then
            ReturnMessage = "Company Not Found."
            Return ReturnMessage
        ElseIf String.IsNullOrEmpty(dr("DocumentNo")) Then
            ReturnMessage = "Invalid  Document No."
            Return ReturnMessage
        ElseIf (dsEmployee.Tables("mstEmployee").Rows.Count > 0 AndAlso dsEmployee.Tables("mstEmployee").Select("strPAN='" & dr("PAN").ToString().Replace("'", "''") & "' and strEmpName='" & dr("EmployeeName").ToString().Replace("'", "''") & "'").Length = 0) Then
            ReturnMessage = "Employee not found."
            Return ReturnMessage
        ElseIf (Val(dr("TDS")) + Val(dr("Surcharge")) + Val(dr("ECess")) <> Val(dr("TotalTaxDeducted"))) Then
            ReturnMessage = "Invalid Total Tax Deducted Amount."
            Return ReturnMessage
        ElseIf (IsDeductionExist(dr("DocumentNo"), "24 Deductee") AndAlso Not "Y".Equals(dr("IsModified"))) Then
            ReturnMessage = "Deduction already exist In database."
            Return ReturnMessage
        ElseIf (IsDeductionExistMonth(dr("PAN"), dr("DateOfPayment"))) Then
            ReturnMessage = "Month of Payment already exist."
            Return ReturnMessage


        Else
            Return ReturnMessage
        End If
    End Function

#End Region

End Class
