' Moves staged import rows into the company databases: two routines bring employees into the
' master by PAN, and Insert28FromStagingByProc_New turns form 28 staging rows into multi-row
' INSERT statements on DetailOfTaxDed27EQ. SqlText and SqlNumber shape each value for those
' hand-built statements. The form 28 import works one TAN and financial year at a time. For each
' pair it resolves the company and runs the party import first. It then calls LoadSection and
' LoadExistingDeduction, and only after those does its row loop read the shared dsSection tables.
' Rows go to the database in batches, and each batch deletes its queued document numbers just
' before the rows are inserted.
Imports System.Data.Common
Imports Entity.RegistrationMasters
Imports MySql.Data.MySqlClient
Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Returns the value escaped for MySQL but without surrounding quotes, so every caller wraps it
    ''' in single quotes itself. Nothing comes in as an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return MySqlHelper.EscapeString(If(value, ""))
    End Function

    ''' <summary>
    ''' Returns a numeric text bare and any other text as a quoted, escaped literal. For example,
    ''' "1500.75" comes back as 1500.75, while "1,500" and an empty value (DBNull converts to "")
    ''' come back as '1,500' and ''. Either result can sit unquoted in a VALUES list.
    ''' </summary>
    Private Shared Function SqlNumber(ByVal value As Object) As String
        Dim text As String = Convert.ToString(value)
        Dim parsed As Decimal
        ' NumberStyles.Float allows a sign, a decimal point, an exponent and surrounding spaces,
        ' but no thousands separator. The original text is returned as it is, not the parsed
        ' Decimal.
        If Decimal.TryParse(text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, parsed) Then Return text
        Return "'" & MySqlHelper.EscapeString(If(text, "")) & "'"
    End Function

#Region "Insert 28 Challan From Staging BY PROC"

    ''' <summary>
    ''' Finds the distinct employees in the first table of dsmain and validates each PAN not already
    ''' on file. It returns a Hashtable mapping each failing PAN to its validation errors. Valid new
    ''' PANs are not inserted row by row here; the method ends with one
    ''' ExecuteNonQueryTDS_MultipleParty call for the year and database.
    ''' </summary>
    Public Function InsertEmployee_DirectImport(ByVal dsmain As DataSet, ByVal DatabaseName As String, ByVal Tan As String, ByVal FYear As String) As Hashtable
        Dim ds As New DataSet
        Dim hs As New Hashtable
        Try
            ' Runs before the loop so the existing-employee lookup works against this database and
            ' year.
            LoadEmployee(DatabaseName, FYear)
            Dim dt As New DataTable
            Dim Employeename As String
            Employeename = "Employee Name"
            ' ToTable(True, ...) removes only rows that repeat all four columns, so one PAN under
            ' two names or TANs still appears twice. dsmain must have an "Employee Name" column
            ' with the space.
            dt = dsmain.Tables(0).DefaultView.ToTable(True, Employeename, "FYear", "TAN", "PAN")

            CreateLogStaging("InsertParty_Briradex  ::: START  ::: " + DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")

            If dt IsNot Nothing Then ds.Tables.Add(dt)

            Dim dtParty As New DataTable
            dtParty = dt.Clone
            Dim allPans As New ArrayList
            HS_glbParty = New Hashtable

            If ds IsNot Nothing Then

                For Each dr As DataRow In ds.Tables(0).Rows
                    Dim PanExist As Boolean = False
                    Dim PanExistPartyID As Double = 0
                    ' When dsSection has no mstEmployee table, the lookup is skipped and every row
                    ' is treated as a new PAN.
                    If dsSection IsNot Nothing AndAlso dsSection.Tables("mstEmployee") IsNot Nothing Then
                        Dim drExistParty() As DataRow = dsSection.Tables("mstEmployee").Select("PANNo='" & dr("PAN") & "'")

                        CreateLogStaging("InsertParty_Briradex  ::: drExistParty.Length=" & drExistParty.Length & "  ::: " + DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")

                        If drExistParty.Length > 0 Then
                            PanExist = True
                            ' Val returns 0 for an Id that does not start with a number.
                            PanExistPartyID = Val(drExistParty(0)("Id"))

                        End If
                    End If

                    CreateLogStaging("InsertParty_Briradex  ::: PanExist=" & PanExist & ", PanExistPartyID " & PanExistPartyID & "  ::: " + DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")

                    If PanExist = False Then
                        ' Only PANs not found on file are validated; known PANs are passed over
                        ' without checks.
                        Dim errors As String = ValidateDataEmployee(dr, DatabaseName)

                        CreateLogStaging("InsertParty_Briradex  ::: errors=" & errors & "  ::: " + DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")

                        If Not String.IsNullOrEmpty(errors) Then

                            ' The distinct table can hold the same PAN more than once, so only the
                            ' first error text per PAN is kept. A second Add would throw.
                            If Not hs.ContainsKey(dr("PAN")) Then
                                hs.Add(dr("PAN"), errors)
                            End If
                        Else


                            If dr("PAN").ToString.Trim = "PPPPP4545P" Then
                                dr("PAN") = dr("PAN").ToString

                            End If

                            If HS_glbParty.ContainsKey(dr("PAN")) Then
                                Dim PartyId = HS_glbParty(dr("PAN")).ToString()
                            End If

                        End If

                    End If

                Next

                ' obj_DBTransactionMySQL is a shared field, created here only when no earlier call
                ' has left one in place.
                If obj_DBTransactionMySQL Is Nothing Then obj_DBTransactionMySQL = New DBTransactionMySQL
                obj_DBTransactionMySQL.ExecuteNonQueryTDS_MultipleParty(allPans, FYear, DatabaseName)
            End If
            ds = Nothing
            allPans = Nothing
        Catch ex As Exception
            ' The exception is logged and not rethrown, so the caller gets the errors collected up
            ' to the failure.
            CreateLogStaging("InsertParty_Briradex ::: Exception =" & ex.Message & " ::: " + DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
        End Try

        Return hs
    End Function

    ''' <summary>
    ''' Imports the distinct staging employees of one TAN and year (FormType "24" or "24 Deductee")
    ''' into mstEmployee through DALC_mstEmployee: a PAN already on file is skipped, a valid new
    ''' one is inserted, and an invalid one is returned, its PAN mapped to the first error found.
    ''' </summary>
    Public Function InsertEmployee_Briradex(ByVal DatabaseName As String, ByVal Tan As String, ByVal FYear As String, ByVal FormType As String) As Hashtable
        Dim hs As New Hashtable
        Try
            ' Runs before dsEmployee is queried below, so the existing-PAN check sees this
            ' database and year.
            LoadEmployee(DatabaseName, FYear)
            Dim objDALC_mstEmployee As New DALC_mstEmployee
            Dim dsStaging As DataSet = LoadStagingDistinctParty(Tan, FYear, FormType)
            Dim hsDone As New Hashtable
            For Each dr As DataRow In dsStaging.Tables(0).Rows
                Dim strPAN As String = dr("PAN").ToString.Trim
                ' PANs are compared trimmed. hsDone stops a PAN repeated in the staging set from
                ' being validated or inserted twice, and quotes are doubled for the DataTable
                ' filter syntax.
                If hsDone.ContainsKey(strPAN) OrElse dsEmployee.Tables("mstEmployee").Select("strPAN='" & Replace(strPAN, "'", "''") & "'").Length > 0 Then Continue For
                hsDone.Add(strPAN, Nothing)
                Dim errors As String = ValidateDataEmployee(dr, DatabaseName)
                If Not String.IsNullOrEmpty(errors) Then
                    ' Add cannot meet a duplicate key here, because hsDone admits each PAN only
                    ' once.
                    hs.Add(strPAN, errors)
                Else
                    Dim objEmployee As New Entity.mstEmployee
                    objEmployee.strEmpName = dr("EmployeeName").ToString.Trim
                    objEmployee.EmpDisplayName = objEmployee.strEmpName
                    objEmployee.strPAN = strPAN
                    ' DOL is read only when DOJ exists, so a staging table with DOJ must also
                    ' carry DOL. Val turns a blank or non-numeric date into 0 before
                    ' GetNumberDate.
                    If dr.Table.Columns.Contains("DOJ") Then
                        objEmployee.dtpDOJ = objEmployee.GetNumberDate(Val(dr("DOJ").ToString))
                        objEmployee.dtpDOL = objEmployee.GetNumberDate(Val(dr("DOL").ToString))
                    End If
                    ' Each valid employee is written in its own InsertmstEmployee call. CInt
                    ' throws on a non-numeric FYear, and the Catch then stops the rest of the
                    ' loop.
                    objDALC_mstEmployee.InsertmstEmployee(CInt(FYear), New ArrayList From {objEmployee}, New ArrayList, DatabaseName)
                End If
            Next
        Catch ex As Exception
            ' Logged and swallowed. Employees inserted before the failure stay, and the invalid
            ' PANs found so far are returned.
            CreateLogStaging("InsertEmployee_Briradex ::: Exception =" & ex.Message & " ::: " + DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
        End Try
        Return hs
    End Function


    ''' <summary>
    ''' Imports form 28 staging rows into DetailOfTaxDed27EQ, one TAN and year at a time. It returns
    ''' a table of rejected rows (ID, Error, DocumentNo, FYear). Through sbIds it also returns a
    ''' comma-terminated list of the ID of every staging row it processed, including rejected ones.
    ''' Any exception is logged and rethrown, and rows written by earlier batches stay in place.
    ''' </summary>
    Public Function Insert28FromStagingByProc_New(ByVal ds As DataSet, ByRef sbIds As System.Text.StringBuilder, Optional ByVal IsDirectUpload As Boolean = False) As DataTable
        Dim FinYear As Integer = 0
        Dim tan As String = ""
        Dim CompId As String = ""
        Dim allCompId As New ArrayList

        Dim CertificateNos As New System.Text.StringBuilder
        Dim DocumentNos As New System.Text.StringBuilder
        Dim dt As New DataTable
        Dim cnt As Integer = 1

        Dim CompIdIncore As String = ""

        ' Cleared at the start of every call, so no document state carries over from a previous
        ' import.
        HS_glb28Document = New Hashtable
        Dim sectionNewItAct As String = ""
        Dim codeNewItAct As String = ""

        Dim secStr As String = ""

        ' The caller's builder is replaced, so IDs from an earlier call never carry over.
        sbIds = New System.Text.StringBuilder
        Try


            ' The challan columns are added when missing, so the ChallanDetails built later reads
            ' empty strings instead of throwing. With all three absent, ChallanDetails is "__".
            If Not ds.Tables(0).Columns.Contains("ChallanNo") Then
                ds.Tables(0).Columns.Add("ChallanNo")
            End If
            If Not ds.Tables(0).Columns.Contains("BSRCode") Then
                ds.Tables(0).Columns.Add("BSRCode")
            End If
            If Not ds.Tables(0).Columns.Contains("ChallanDate") Then
                ds.Tables(0).Columns.Add("ChallanDate")
            End If
            dt = New DataTable

            ' Gets one row per rejected staging row: a missing company, a validation failure, or a
            ' party error.
            dt.Columns.Add("ID")
            dt.Columns.Add("Error")
            dt.Columns.Add("DocumentNo")
            dt.Columns.Add("FYear")


            ' Each distinct (Tan, Fyear) pair is handled separately because company, parties,
            ' sections and existing deductions all depend on both values.
            For Each drTanYear As DataRow In ds.Tables(0).DefaultView.ToTable(True, "Tan", "Fyear").Rows
                tan = drTanYear("Tan").ToString
                ' The string is converted implicitly to Integer, so a non-numeric year throws and
                ' ends the whole import.
                FinYear = drTanYear("Fyear").ToString
                LoadCompany()
                CompId = GetCompName(tan, FinYear)

                If CompId <> "" Then
                    ' In a core database GetCompName returns two ids joined by a hyphen. For
                    ' "12-34", CompId becomes "12" (used for the connection) and CompIdIncore
                    ' becomes "34" (written into the CompId column).
                    If IsCoreDb Then
                        CompIdIncore = CompId.Split("-"c)(1)
                        CompId = CompId.Split("-"c)(0)
                    End If
                    allCompId.Add(CompId)
                Else
                    ' With no company, every row of this TAN and year is reported as "Company Not
                    ' Found." and still recorded in sbIds. Nothing is written for this pair.
                    For Each drr As DataRow In ds.Tables(0).Select("TAN='" & tan & "' and Fyear=" & FinYear)
                        dt.Rows.Add(drr("ID").ToString.Trim, "Company Not Found.", drr("DocumentNo").ToString.Trim, drr("FYear").ToString.Trim)
                        sbIds.Append(drr("ID").ToString + ",")
                    Next
                    Continue For
                End If

                'code for the validation of Party
                Dim hsPartyErrors As Hashtable
                ' Parties are imported before any deduction, so the mstparty lookup below can find
                ' the PartyId of a party created in this step.
                If IsDirectUpload Then
                    hsPartyErrors = InsertParty_DirectImport(ds, CompId, tan, FinYear, "28", CompIdIncore)
                Else
                    hsPartyErrors = InsertParty_Briradex(CompId, tan, FinYear, "28", CompIdIncore)
                End If


                ' These loads must run for the current CompId and year before the loop reads
                ' dsSection and validates rows.
                LoadCountry()

                LoadSection(CompId, FinYear, "28", CompIdIncore)

                LoadExistingDeduction(CompId, FinYear, "28", CompIdIncore)


                Dim insertQuery As New System.Text.StringBuilder
                Dim PartyId As Double = 0
                Dim insertstr As String = ""
                Dim deletestr As String = ""

                ' From year 2026 the statement also fills SectionNewITAct and CodeNewITAct. In a
                ' core database it also fills CompId and Fyear. The VALUES tuples below follow the
                ' same four layouts, so a column change has to be made in both places.
                If FinYear >= 2026 Then
                    If CompIdIncore <> "" Then

                        insertstr = "Insert into DetailOfTaxDed27EQ (PartyID,TaxSection,AmountPaid,DteAmountPaid,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,Quarter,chkTaxPaid,Certificateno,DocumentNo,TtlVluOfPurchse,SecDesc,CompId,Fyear,ChallanDetails,SectionNewITAct,CodeNewITAct) values"
                        ' A core database keeps many companies in one table, so its delete is
                        ' limited to this company and year. Otherwise it matches on DocumentNo
                        ' alone.
                        deletestr = "Delete from DetailOfTaxDed27EQ where CompId=" & CompIdIncore & " and FYear=" & FinYear & " and DocumentNo in "
                    Else
                        insertstr = "Insert into DetailOfTaxDed27EQ (PartyID,TaxSection,AmountPaid,DteAmountPaid,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,Quarter,chkTaxPaid,Certificateno,DocumentNo,TtlVluOfPurchse,SecDesc,ChallanDetails,SectionNewITAct,CodeNewITAct) values"
                        deletestr = "Delete from DetailOfTaxDed27EQ where DocumentNo in "
                    End If
                Else
                    If CompIdIncore <> "" Then
                        insertstr = "Insert into DetailOfTaxDed27EQ (PartyID,TaxSection,AmountPaid,DteAmountPaid,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,Quarter,chkTaxPaid,Certificateno,DocumentNo,TtlVluOfPurchse,SecDesc,CompId,Fyear,ChallanDetails) values"
                        deletestr = "Delete from DetailOfTaxDed27EQ where CompId=" & CompIdIncore & " and FYear=" & FinYear & " and DocumentNo in "
                    Else

                        insertstr = "Insert into DetailOfTaxDed27EQ (PartyID,TaxSection,AmountPaid,DteAmountPaid,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,Quarter,chkTaxPaid,Certificateno,DocumentNo,TtlVluOfPurchse,SecDesc,ChallanDetails) values"
                        deletestr = "Delete from DetailOfTaxDed27EQ where DocumentNo in "

                    End If
                End If
                ' cnt counts the rows that passed validation since the last flush.
                cnt = 1
                ' Created anew for each TAN and year, so each document number is queued for
                ' deletion once per pair.
                Dim DeletedDocs As New HashSet(Of String)
                'foreach Document records
                For Each dr As DataRow In ds.Tables(0).Select("TAN='" & tan & "' and Fyear=" & FinYear)
                    sbIds.Append(dr("ID").ToString + ",")

                    ' Modified documents are queued for deletion so the insert replaces them. If
                    ' staging_allowduplicatedoc.enc sits beside the executable, the old rows stay
                    ' and the new ones are added alongside. A row is queued even if it then fails
                    ' validation. A document is queued once, so a later batch does not delete the rows
                    ' an earlier batch wrote for it.
                    If dr("IsModified").ToString = "Y" AndAlso System.IO.File.Exists(My.Application.Info.DirectoryPath & "\staging_allowduplicatedoc.enc") = False AndAlso DeletedDocs.Add(dr("DocumentNo").ToString) Then
                        DocumentNos.Append("'" & SqlText(dr("DocumentNo").ToString) & "',")
                    End If
                    ' Validation runs on every row, including rows whose document was just queued
                    ' for deletion.
                    Dim strErrors As String = Validate28dataOnlyDededuction_Briradex(dr, CompId)

                    ' The party import keys its errors by PAN, collectee name and section, for
                    ' PANNOTAVBL rows and real PANs alike. A party error takes the place of any
                    ' deduction error.
                    If dr("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                        If hsPartyErrors.ContainsKey(dr("PAN").ToString & "-" & dr("CollecteeName").ToString & "-" & dr("Section").ToString) Then
                            strErrors = hsPartyErrors(dr("PAN").ToString & "-" & dr("CollecteeName").ToString & "-" & dr("Section").ToString)
                        End If
                    Else
                        If hsPartyErrors.ContainsKey(dr("PAN").ToString & "-" & dr("CollecteeName").ToString & "-" & dr("Section").ToString) Then
                            strErrors = hsPartyErrors(dr("PAN").ToString & "-" & dr("CollecteeName").ToString & "-" & dr("Section").ToString)
                        End If
                    End If

                    ' A rejected row is only reported; nothing is inserted for it.
                    If Not String.IsNullOrEmpty(strErrors) Then
                        dt.Rows.Add(dr("ID").ToString.Trim, strErrors, dr("DocumentNo").ToString.Trim, dr("FYear").ToString.Trim)
                    Else


                        Dim drExistParty As DataRow()
                        ' PANNOTAVBL is shared by many collectees, so the party is also matched on
                        ' name (PName), with its quotes doubled for the filter. A real PAN is
                        ' matched on the PAN alone.
                        If dr("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                            drExistParty = dsSection.Tables("mstparty").Select("PANNo='" & dr("PAN").ToString & "' and PName='" & dr("CollecteeName").ToString.Replace("'", "''") & "'")
                        Else
                            drExistParty = dsSection.Tables("mstparty").Select("PANNo='" & dr("PAN").ToString & "'")
                        End If
                        PartyId = 0
                        If drExistParty IsNot Nothing AndAlso drExistParty.Length > 0 Then
                            ' When several parties match, the first one's Id is used. The string
                            ' is converted to Double.
                            PartyId = drExistParty(0)("Id").ToString()

                        End If
                        Dim SecDesc As String = Get28SecDescription_Briradex(dr, FinYear)

                        ' From 2026 the staging Section may carry an old section, a new-act
                        ' section or a new-act code. All three are resolved to the stored
                        ' TaxSection and the new-act pair.
                        If FinYear >= 2026 Then
                            secStr = dr("Section").ToString
                            sectionNewItAct = ""
                            codeNewItAct = ""
                            If dsSection.Tables.Count > 0 Then
                                Dim drold As DataRow()
                                ' First tries a section-level row (PartyID=0, Form=28) that
                                ' matches both the section and its description. Failing that, it
                                ' tries a match on SectionNewITAct alone, then on CodeNewITAct
                                ' alone.
                                drold = dsSection.Tables(1).Select("PartyID=0 and Form=28 and (TaxSection='" & secStr & "' OR SectionNewITAct='" & secStr & "' OR CodeNewITAct='" & secStr & "') and description='" & SecDesc & "'")
                                If drold.Length = 0 Then
                                    drold = dsSection.Tables(1).Select("SectionNewITAct='" & secStr & "'")
                                End If
                                If drold.Length = 0 Then
                                    drold = dsSection.Tables(1).Select("CodeNewITAct='" & secStr & "'")
                                End If
                                ' Only the first match is used. Without a match, secStr stays the
                                ' staging value and both new-act fields stay empty.
                                If drold.Length > 0 Then
                                    secStr = drold(0)("TaxSection")
                                    sectionNewItAct = drold(0)("SectionNewITAct")
                                    codeNewItAct = drold(0)("CodeNewITAct")
                                End If
                            End If
                        Else
                            secStr = dr("Section").ToString
                        End If

                        ' A row with no matching party adds no tuple and no error row, though it
                        ' still counts toward cnt.
                        If PartyId > 0 Then


                            If FinYear >= 2026 Then
                                If CompIdIncore <> "" Then
                                    ' The order of values must match insertstr. TCS fills both
                                    ' AmtOfTax and RateAmount, CollectAmount fills AmountPaid and
                                    ' TtlVluOfPurchse, and CollectDate fills all three date
                                    ' columns. Convert.ToInt64 on CollectDate throws for an empty
                                    ' or non-integer value, which aborts the import.
                                    insertQuery.Append("(" & PartyId & ",'" & SqlText(secStr) & "'," & SqlNumber(dr("CollectAmount")) & "," & SqlNumber(dr("CollectDate")) & "," & SqlNumber(dr("Rate")) & "," & SqlNumber(dr("TCS")) & "," & SqlNumber(dr("Cess")) & "," & SqlNumber(dr("Surcharge")) & "," & SqlNumber(dr("TCS")) & ",'YES','C'," & SqlNumber(dr("CollectDate")) & "," & SqlNumber(dr("CollectDate")) & ",'" & SqlText(dr("Reason").ToString) & "','" & GetQuarter(Convert.ToInt64(dr("CollectDate").ToString), FinYear) & "','False','" & SqlText(dr("CertificateNo").ToString.Trim) & "','" & SqlText(dr("DocumentNo").ToString.Trim) & "'," & SqlNumber(dr("CollectAmount")) & ",'" & SqlText(SecDesc) & "'," & CompIdIncore & "," & FinYear & ",'" & SqlText(dr("ChallanNo").ToString & "_" & dr("BSRCode").ToString & "_" & dr("ChallanDate").ToString) & "','" & SqlText(sectionNewItAct) & "','" & SqlText(codeNewItAct) & "'),")
                                Else
                                    insertQuery.Append("(" & PartyId & ",'" & SqlText(secStr) & "'," & SqlNumber(dr("CollectAmount")) & "," & SqlNumber(dr("CollectDate")) & "," & SqlNumber(dr("Rate")) & "," & SqlNumber(dr("TCS")) & "," & SqlNumber(dr("Cess")) & "," & SqlNumber(dr("Surcharge")) & "," & SqlNumber(dr("TCS")) & ",'YES','C'," & SqlNumber(dr("CollectDate")) & "," & SqlNumber(dr("CollectDate")) & ",'" & SqlText(dr("Reason").ToString) & "','" & GetQuarter(Convert.ToInt64(dr("CollectDate").ToString), FinYear) & "','False','" & SqlText(dr("CertificateNo").ToString.Trim) & "','" & SqlText(dr("DocumentNo").ToString.Trim) & "'," & SqlNumber(dr("CollectAmount")) & ",'" & SqlText(SecDesc) & "','" & SqlText(dr("ChallanNo").ToString & "_" & dr("BSRCode").ToString & "_" & dr("ChallanDate").ToString) & "','" & SqlText(sectionNewItAct) & "','" & SqlText(codeNewItAct) & "'),")
                                End If
                            Else
                                If CompIdIncore <> "" Then
                                    ' Before 2026 the staging Section is stored unchanged, with no
                                    ' new-act columns.
                                    insertQuery.Append("(" & PartyId & ",'" & SqlText(dr("Section").ToString) & "'," & SqlNumber(dr("CollectAmount")) & "," & SqlNumber(dr("CollectDate")) & "," & SqlNumber(dr("Rate")) & "," & SqlNumber(dr("TCS")) & "," & SqlNumber(dr("Cess")) & "," & SqlNumber(dr("Surcharge")) & "," & SqlNumber(dr("TCS")) & ",'YES','C'," & SqlNumber(dr("CollectDate")) & "," & SqlNumber(dr("CollectDate")) & ",'" & SqlText(dr("Reason").ToString) & "','" & GetQuarter(Convert.ToInt64(dr("CollectDate").ToString), FinYear) & "','False','" & SqlText(dr("CertificateNo").ToString.Trim) & "','" & SqlText(dr("DocumentNo").ToString.Trim) & "'," & SqlNumber(dr("CollectAmount")) & ",'" & SqlText(SecDesc) & "'," & CompIdIncore & "," & FinYear & ",'" & SqlText(dr("ChallanNo").ToString & "_" & dr("BSRCode").ToString & "_" & dr("ChallanDate").ToString) & "'),")
                                Else
                                    insertQuery.Append("(" & PartyId & ",'" & SqlText(dr("Section").ToString) & "'," & SqlNumber(dr("CollectAmount")) & "," & SqlNumber(dr("CollectDate")) & "," & SqlNumber(dr("Rate")) & "," & SqlNumber(dr("TCS")) & "," & SqlNumber(dr("Cess")) & "," & SqlNumber(dr("Surcharge")) & "," & SqlNumber(dr("TCS")) & ",'YES','C'," & SqlNumber(dr("CollectDate")) & "," & SqlNumber(dr("CollectDate")) & ",'" & SqlText(dr("Reason").ToString) & "','" & GetQuarter(Convert.ToInt64(dr("CollectDate").ToString), FinYear) & "','False','" & SqlText(dr("CertificateNo").ToString.Trim) & "','" & SqlText(dr("DocumentNo").ToString.Trim) & "'," & SqlNumber(dr("CollectAmount")) & ",'" & SqlText(SecDesc) & "','" & SqlText(dr("ChallanNo").ToString & "_" & dr("BSRCode").ToString & "_" & dr("ChallanDate").ToString) & "'),")
                                End If
                            End If

                            ' With cnt starting at 1, the batch is flushed while the 1000th valid
                            ' row is handled, or on the next row with a party if that row had
                            ' none. Each batch therefore holds at most about 1000 tuples.
                            If cnt >= 1000 Then

                                If obj_DBTransactionMySQL Is Nothing Then obj_DBTransactionMySQL = New DBTransactionMySQL

                                If DocumentNos IsNot Nothing AndAlso DocumentNos.Length > 0 Then
                                    ' Deletes run before the insert, so a modified document's old
                                    ' rows are replaced rather than doubled. Substring removes the
                                    ' trailing comma, and a False result is turned into an
                                    ' exception.
                                    If Not obj_DBTransactionMySQL.ExecuteNonQuery(deletestr & "(" & DocumentNos.ToString.Substring(0, DocumentNos.ToString.Length - 1) & ")", FinYear, CompId) Then Throw New DataException("Insert28FromStagingByProc_New ::: a write to " & CompId & " failed")
                                End If

                                If Not obj_DBTransactionMySQL.ExecuteNonQuery(insertstr & insertQuery.ToString.Substring(0, insertQuery.ToString.Length - 1), FinYear, CompId) Then Throw New DataException("Insert28FromStagingByProc_New ::: a write to " & CompId & " failed")

                                insertQuery = New System.Text.StringBuilder
                                DocumentNos = New System.Text.StringBuilder
                                ' Set to 0 because the cnt += 1 that follows brings it back to 1,
                                ' the same starting point as the first batch.
                                cnt = 0
                            End If
                        End If
                        ' Incremented for each row that passed validation, whether or not a party
                        ' was found.
                        cnt += 1
                    End If
                Next
                ' Runs the final partial batch. Queued deletions are executed only together with
                ' an insert, so if this pair produced no tuples, its queued document numbers are
                ' dropped without deleting.
                If insertQuery IsNot Nothing AndAlso insertQuery.ToString.Length > 0 Then
                    If obj_DBTransactionMySQL Is Nothing Then obj_DBTransactionMySQL = New DBTransactionMySQL
                    If DocumentNos IsNot Nothing AndAlso DocumentNos.Length > 0 Then
                        If Not obj_DBTransactionMySQL.ExecuteNonQuery(deletestr & "(" & DocumentNos.ToString.Substring(0, DocumentNos.ToString.Length - 1) & ")", FinYear, CompId) Then Throw New DataException("Insert28FromStagingByProc_New ::: a write to " & CompId & " failed")
                    End If
                    If Not obj_DBTransactionMySQL.ExecuteNonQuery(insertstr & insertQuery.ToString.Substring(0, insertQuery.ToString.Length - 1), FinYear, CompId) Then Throw New DataException("Insert28FromStagingByProc_New ::: a write to " & CompId & " failed")
                End If
                ' Cleared after each TAN and year, so one company's document numbers are never
                ' deleted from the next company.
                DocumentNos = New System.Text.StringBuilder


                ' Once more than 20 company ids have gathered, they are passed to KillConnections
                ' and the list starts over. A failure there is logged and the import continues.
                If allCompId.Count > 20 Then
                    Try
                        Dim oGeneral As New DALC_General
                        oGeneral.KillConnections(allCompId)
                        allCompId = New ArrayList
                    Catch ex As Exception
                        CreateLogStaging("While Killing MySql Process After 20 Exception = " & ex.Message, "DALC_mstParty", "Insert27FromStagingByProc")
                    End Try
                End If
            Next

            ' Any company ids left after the last pair are handed over the same way.
            If allCompId.Count > 0 Then
                Try
                    Dim oGeneral As New DALC_General
                    oGeneral.KillConnections(allCompId)
                    allCompId = Nothing
                Catch ex As Exception
                    CreateLogStaging("While Killing MySql Process Exception = " & ex.Message, "DALC_mstParty", "Insert27FromStagingByProc")
                End Try
            End If
        Catch ex As Exception
            ' Logged and then rethrown, so the caller sees the failure. The resets below are
            ' skipped when this happens.
            CreateLogStaging("Insert28FromStagingByProc_Briradex ::: Exception =" & ex.Message & " ::: " + DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
            Throw
        End Try
        ' The shared transaction object is dropped only after a successful run, so the next call
        ' creates a new one.
        obj_DBTransactionMySQL = Nothing
        CertificateNos = Nothing
        ds = Nothing

        ' Only rows rejected for a missing company, validation or party errors are returned.
        ' Successful rows appear only in sbIds.
        Return dt
    End Function

#End Region

End Class
