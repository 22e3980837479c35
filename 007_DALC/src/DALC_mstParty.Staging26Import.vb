' Imports staged deduction rows into DetailOfTaxDed26, one group per distinct TAN and financial
' year, and returns one error row (ID, Error, DocumentNo, FYear) for each staged record it
' reports. For each group the company is resolved and its parties are imported, which gives a
' PAN-keyed table of messages that can override validation; then section and deduction data are
' loaded. Each valid row is matched to a party and a section, and its value tuple is added to a
' batch. Batches are sent through the shared obj_DBTransactionMySQL, which is created on first use
' and cleared at the end, and deletions of modified documents are sent before the inserts of the
' same flush. Company connections are passed to KillConnections when more than 20 names have been
' collected, and again at the end.
Imports System.IO
Imports MySql.Data.MySqlClient
Imports Oracle.ManagedDataAccess.Client

Partial Public Class DALC_mstParty
#Region "Member Variables"

#End Region
#Region "Insert26Table From Staging"
    ''' <summary>
    ''' sbIds is replaced with a new builder and gets every staged ID in every group, each followed
    ''' by a comma, whether the row fails, is skipped or is inserted. Rows whose party is not found
    ''' are neither inserted nor listed in the returned table.
    ''' </summary>
    Public Function InsertFromStagingByProc_New(ByVal ds As DataSet, ByRef sbIds As System.Text.StringBuilder, Optional ByVal IsDirectUpload As Boolean = False) As DataTable
        Dim l_FinancialYear As Integer = 0
        Dim lTan As String = ""
        Dim str_Company As String = ""
        Dim l_CompId As String = ""
        Dim ar As New ArrayList

        Dim lStringb As New System.Text.StringBuilder
        Dim dtError As New DataTable
        ' The shared field is replaced with a new empty table at the start of every call.
        HS_glb26Document = New Hashtable
        Dim iCounter As Integer = 1
        Dim lstrNewSection As String = ""
        Dim lstrNewSectionCode As String = ""
        Dim lstrNewSectionNumber As String = ""
        Dim lmsg As String = ""
        sbIds = New System.Text.StringBuilder
        Try
            ' These three columns are added when missing because every tuple below reads
            ' ChallanNo, BSRCode and ChallanDate. A column added here holds no values.
            If Not ds.Tables(0).Columns.Contains("ChallanNo") Then
                ds.Tables(0).Columns.Add("ChallanNo")
            End If
            If Not ds.Tables(0).Columns.Contains("BSRCode") Then
                ds.Tables(0).Columns.Add("BSRCode")
            End If
            If Not ds.Tables(0).Columns.Contains("ChallanDate") Then
                ds.Tables(0).Columns.Add("ChallanDate")
            End If
            dtError = New DataTable
            dtError.Columns.Add("ID")
            dtError.Columns.Add("Error")
            dtError.Columns.Add("DocumentNo")
            dtError.Columns.Add("FYear")
            For Each dr As DataRow In ds.Tables(0).DefaultView.ToTable(True, "Tan", "Fyear").Rows
                lTan = dr("Tan").ToString()
                ' The text is converted to Integer implicitly. A non-numeric Fyear throws, and the
                ' outer Catch then ends the whole import.
                l_FinancialYear = dr("Fyear").ToString()
                LoadCompany()
                str_Company = GetCompName(lTan, l_FinancialYear)
                If str_Company <> "" Then
                    ' With IsCoreDb, the name is split on hyphens: part 0 is the company and part
                    ' 1 is the CompId. For example, "abc-12" gives the company abc and the CompId
                    ' 12. Any later parts are ignored.
                    If IsCoreDb Then
                        l_CompId = str_Company.Split("-")(1)
                        str_Company = str_Company.Split("-")(0)
                    End If
                    ar.Add(str_Company)
                Else
                    For Each dr1 As DataRow In ds.Tables(0).Select("TAN='" & lTan & "' and Fyear=" & l_FinancialYear)
                        dtError.Rows.Add(dr1("ID").ToString().Trim(), "Company Not Found.", dr1("DocumentNo").ToString().Trim(), dr1("FYear").ToString().Trim())
                        sbIds.Append(dr1("ID").ToString() & ",")
                    Next
                    Continue For
                End If
                ' The table is keyed by PAN, deductee name and section, joined with hyphens. A
                ' matching value replaces the validation message below: an empty value clears an
                ' error, and a non-empty one rejects the row with that text.
                Dim lHashParty As Hashtable
                If IsDirectUpload Then
                    lHashParty = InsertParty_DirectImport(ds, str_Company, lTan, l_FinancialYear, "26", l_CompId)
                Else
                    lHashParty = InsertParty_Briradex(str_Company, lTan, l_FinancialYear, "26", l_CompId)
                End If
                mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Party Import Done" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")

                ' These loads come after the party import. The lookups below read the dsSection
                ' tables mstparty and SectionDetail.
                LoadCountry()
                LoadSection(str_Company, l_FinancialYear, "26", l_CompId)
                LoadExistingDeduction(str_Company, l_FinancialYear, "26", l_CompId)
                mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Load All Required DT" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                lStringb = New System.Text.StringBuilder
                Dim sbDoc As New System.Text.StringBuilder
                Dim DeletedDocs As New HashSet(Of String)
                Dim lDbl_PartyID As Double = 0
                Dim lstrQuery = ""

                Dim lstrDeleteQuery As String = ""
                ' There are four column lists: CompId and Fyear are included only when a CompId is
                ' present, and SectionNewITAct and CodeNewITAct only from financial year 2026.
                ' Each list must stay in the same order as the matching tuple built below. With a
                ' CompId, the delete is also limited to that CompId and Fyear.
                If l_CompId <> "" Then
                    If l_FinancialYear >= 2026 Then
                        lstrQuery = "Insert into DetailOfTaxDed26 (PartyID,TaxSection,AmountPaid,DteAmountPaid,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,chkTaxPaid,Certificateno,DocumentNo,SecDescription,SecRate,CompId,Fyear,ChallanDetails,SectionNewITAct, CodeNewITAct) values"
                    Else
                        lstrQuery = "Insert into DetailOfTaxDed26 (PartyID,TaxSection,AmountPaid,DteAmountPaid,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,chkTaxPaid,Certificateno,DocumentNo,SecDescription,SecRate,CompId,Fyear,ChallanDetails) values"
                    End If
                    lstrDeleteQuery = "Delete from DetailOfTaxDed26 where CompId=" & l_CompId & " and Fyear=" & l_FinancialYear & " and DocumentNo in "
                Else
                    If l_FinancialYear >= 2026 Then
                        lstrQuery = "Insert into DetailOfTaxDed26 (PartyID,TaxSection,AmountPaid,DteAmountPaid,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,chkTaxPaid,Certificateno,DocumentNo,SecDescription,SecRate,ChallanDetails,SectionNewITAct, CodeNewITAct) values"
                    Else
                        lstrQuery = "Insert into DetailOfTaxDed26 (PartyID,TaxSection,AmountPaid,DteAmountPaid,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,chkTaxPaid,Certificateno,DocumentNo,SecDescription,SecRate,ChallanDetails) values"
                    End If
                    lstrDeleteQuery = "Delete from DetailOfTaxDed26 where DocumentNo in "
                End If
                ' The counter is advanced for every row that passes validation, including rows
                ' that then find no party and append nothing, so a flushed batch can hold fewer
                ' than 2000 tuples.
                iCounter = 1
                For Each dr1 As DataRow In ds.Tables(0).Select("TAN='" & lTan & "' and Fyear=" & l_FinancialYear)
                    sbIds.Append(dr1("ID").ToString() & ",")
                    ' The HashSet queues each modified DocumentNo once per group, even when the
                    ' new row fails validation. Nothing is queued while
                    ' staging_allowduplicatedoc.enc exists in the application directory.
                    If dr1("IsModified").ToString() = "Y" AndAlso DeletedDocs.Add(dr1("DocumentNo").ToString) Then
                        If Not File.Exists(My.Application.Info.DirectoryPath & "\staging_allowduplicatedoc.enc") = True Then
                            sbDoc.Append("'" & SqlText(dr1("DocumentNo").ToString) & "',")
                        End If
                    End If
                    lmsg = ""
                    lmsg = ValidateDataOnlyDededuction_New(dr1, str_Company)
                    ' Both branches build the same key, so PANNOTAVBL rows are looked up in the
                    ' same way as the others.
                    If dr1("PAN").ToString().ToUpper().Trim() = "PANNOTAVBL" Then
                        If lHashParty.ContainsKey(dr1("PAN").ToString() & "-" & dr1("DeducteeName").ToString() & "-" & dr1("Section").ToString()) Then
                            lmsg = lHashParty(dr1("PAN").ToString() & "-" & dr1("DeducteeName").ToString() & "-" & dr1("Section").ToString())
                        End If
                    Else
                        If lHashParty.ContainsKey(dr1("PAN").ToString() & "-" & dr1("DeducteeName").ToString() & "-" & dr1("Section").ToString()) Then
                            lmsg = lHashParty(dr1("PAN").ToString() & "-" & dr1("DeducteeName").ToString() & "-" & dr1("Section").ToString())
                        End If
                    End If


                    If Not String.IsNullOrEmpty(lmsg) Then
                        dtError.Rows.Add(dr1("ID").ToString().Trim(), lmsg, dr1("DocumentNo").ToString().Trim(), dr1("FYear").ToString().Trim())
                    Else
                        Dim rows() As DataRow
                        ' A PANNOTAVBL row must match both the PAN and the display name. Any other
                        ' PAN matches by PAN alone, and it is narrowed by display name only when
                        ' more than one party has that PAN.
                        If dr1("PAN").ToString().ToUpper().Trim() = "PANNOTAVBL" Then
                            rows = dsSection.Tables("mstparty").Select("PANNo='" & dr1("PAN").ToString() & "' and PartyDisplayName='" & dr1("DeducteeName").ToString().Trim().Replace("'", "''") & "'")
                        Else
                            rows = dsSection.Tables("mstparty").Select("PANNo='" & dr1("PAN").ToString() & "'")
                            If rows.Length > 1 Then
                                rows = dsSection.Tables("mstparty").Select("PANNo='" & dr1("PAN").ToString().Trim() & "' and PartyDisplayName='" & dr1("DeducteeName").ToString().Trim().Replace("'", "''") & "'")
                            End If
                        End If
                        ' When no party matches, the ID stays 0, so the row is dropped without an
                        ' error row but still counts toward iCounter.
                        lDbl_PartyID = 0
                        If Not rows Is Nothing Then
                            If rows.Length > 0 Then
                                lDbl_PartyID = rows(0)("Id").ToString()
                            End If
                        End If
                        If lDbl_PartyID > 0 Then
                            Dim lsSecDesc As String = GetSecDescription_Briradex(dr1, l_FinancialYear)
                            Dim rowsSec As DataRow()
                            ' From 2026, section 1024 is rewritten to 1023 and D(b) to D(a) in the
                            ' staged row itself before the lookup. The lookup then matches any of
                            ' the three section columns together with the description.
                            If l_FinancialYear >= 2026 Then
                                If dr1("Section").ToString().Trim() = "1024" Then
                                    dr1("Section") = "1023"
                                End If
                                If dr1("Section").ToString().Trim().ToUpper() = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper Then
                                    dr1("Section") = "393(1) [Table Sl. No. 6 (i).D(a)]"
                                End If
                                rowsSec = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=26 And " & "(TaxSection ='" & dr1("Section").ToString().Replace("'", "''") & "' OR SectionNewITAct='" & dr1("Section").ToString().Replace("'", "''") & "' OR CodeNewITAct='" & dr1("Section").ToString().Replace("'", "''") & "')" & " and description='" & (lsSecDesc & "").Replace("'", "''") & "'")
                                ' If no SectionDetail row matches, these stay empty, and the 2026
                                ' tuple writes an empty TaxSection and empty new-act columns.
                                lstrNewSection = ""
                                lstrNewSectionCode = ""
                                lstrNewSectionNumber = ""
                                If rowsSec.Length > 0 Then
                                    lstrNewSection = rowsSec(0)("TaxSection")
                                    lstrNewSectionCode = rowsSec(0)("SectionNewITAct")
                                    lstrNewSectionNumber = rowsSec(0)("CodeNewITAct")
                                    ' For 194C, a PAN whose fourth character is neither P nor H is
                                    ' moved to D(b) and 1024. For example, "ABCDE1234F" has D as
                                    ' its fourth character and gets 1024. A PAN shorter than four
                                    ' characters makes Substring throw, which ends the import.
                                    If lstrNewSection.Trim().ToUpper() = "194C" Then
                                        If dr1("PAN").ToString().Trim().Substring(3, 1) <> "P" Then
                                            If dr1("PAN").ToString().Trim().Substring(3, 1) <> "H" Then
                                                lstrNewSectionCode = "393(1) [Table Sl. No. 6 (i).D(b)]"
                                                lstrNewSectionNumber = "1024"
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' Before 2026, only TaxSection and the description are matched,
                                ' and the section text is not rewritten.
                                rowsSec = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=26 And " & "TaxSection ='" & dr1("Section") & "' " & " and description='" & lsSecDesc & "'")
                            End If
                            ' Val reads the leading number of TaxRate. The rate stays 0 when no
                            ' section matches.
                            Dim ldbl_SecRate As Double = 0
                            If rowsSec.Length > 0 Then
                                ldbl_SecRate = Val(rowsSec(0)("TaxRate"))
                            End If
                            ' In each tuple, TDS fills both AmtOfTax and RateAmount, and
                            ' PaymentDate fills the three date columns. Updated, PaidByBookEntry
                            ' and chkTaxPaid are fixed as 'YES', 'C' and 'False'. ChallanDetails
                            ' joins challan number, BSR code and date with underscores, so "5",
                            ' "0510308" and a date d give "5_0510308_d".
                            If l_CompId <> "" Then
                                If l_FinancialYear >= 2026 Then
                                    lStringb.Append("(" & lDbl_PartyID & ",'" & SqlText(lstrNewSection) & "'," & SqlNumber(dr1("PaymentAmount")) & "," & SqlNumber(dr1("PaymentDate")) & "," & SqlNumber(dr1("Rate")) & "," & SqlNumber(dr1("TDS")) & "," & SqlNumber(dr1("Cess")) & "," & SqlNumber(dr1("Surcharge")) & "," & SqlNumber(dr1("TDS")) & ",'YES','C'," & SqlNumber(dr1("PaymentDate")) & "," & SqlNumber(dr1("PaymentDate")) & ",'" & SqlText(dr1("Reason").ToString()) & "','False','" & SqlText(dr1("CertificateNo").ToString().Trim()) & "','" & SqlText(dr1("DocumentNo").ToString().Trim()) & "','" & SqlText(lsSecDesc) & "'," & ldbl_SecRate & "," & l_CompId & "," & l_FinancialYear & ",'" & SqlText(dr1("ChallanNo") & "_" & dr1("BSRCode") & "_" & dr1("ChallanDate")) & "','" & SqlText(lstrNewSectionCode) & "','" & SqlText(lstrNewSectionNumber) & "'" & "),")
                                Else
                                    lStringb.Append("(" & lDbl_PartyID & ",'" & SqlText(dr1("Section").ToString()) & "'," & SqlNumber(dr1("PaymentAmount")) & "," & SqlNumber(dr1("PaymentDate")) & "," & SqlNumber(dr1("Rate")) & "," & SqlNumber(dr1("TDS")) & "," & SqlNumber(dr1("Cess")) & "," & SqlNumber(dr1("Surcharge")) & "," & SqlNumber(dr1("TDS")) & ",'YES','C'," & SqlNumber(dr1("PaymentDate")) & "," & SqlNumber(dr1("PaymentDate")) & ",'" & SqlText(dr1("Reason").ToString()) & "','False','" & SqlText(dr1("CertificateNo").ToString().Trim()) & "','" & SqlText(dr1("DocumentNo").ToString().Trim()) & "','" & SqlText(lsSecDesc) & "'," & ldbl_SecRate & "," & l_CompId & "," & l_FinancialYear & ",'" & SqlText(dr1("ChallanNo") & "_" & dr1("BSRCode") & "_" & dr1("ChallanDate")) & "'),")
                                End If
                            Else
                                If l_FinancialYear >= 2026 Then
                                    lStringb.Append("(" & lDbl_PartyID & ",'" & SqlText(lstrNewSection) & "'," & SqlNumber(dr1("PaymentAmount")) & "," & SqlNumber(dr1("PaymentDate")) & "," & SqlNumber(dr1("Rate")) & "," & SqlNumber(dr1("TDS")) & "," & SqlNumber(dr1("Cess")) & "," & SqlNumber(dr1("Surcharge")) & "," & SqlNumber(dr1("TDS")) & ",'YES','C'," & SqlNumber(dr1("PaymentDate")) & "," & SqlNumber(dr1("PaymentDate")) & ",'" & SqlText(dr1("Reason").ToString()) & "','False','" & SqlText(dr1("CertificateNo").ToString().Trim()) & "','" & SqlText(dr1("DocumentNo").ToString().Trim()) & "','" & SqlText(lsSecDesc) & "'," & ldbl_SecRate & ",'" & SqlText(dr1("ChallanNo") & "_" & dr1("BSRCode") & "_" & dr1("ChallanDate")) & "','" & SqlText(lstrNewSectionCode) & "','" & SqlText(lstrNewSectionNumber) & "'" & "),")
                                Else
                                    lStringb.Append("(" & lDbl_PartyID & ",'" & SqlText(dr1("Section").ToString()) & "'," & SqlNumber(dr1("PaymentAmount")) & "," & SqlNumber(dr1("PaymentDate")) & "," & SqlNumber(dr1("Rate")) & "," & SqlNumber(dr1("TDS")) & "," & SqlNumber(dr1("Cess")) & "," & SqlNumber(dr1("Surcharge")) & "," & SqlNumber(dr1("TDS")) & ",'YES','C'," & SqlNumber(dr1("PaymentDate")) & "," & SqlNumber(dr1("PaymentDate")) & ",'" & SqlText(dr1("Reason").ToString()) & "','False','" & SqlText(dr1("CertificateNo").ToString().Trim()) & "','" & SqlText(dr1("DocumentNo").ToString().Trim()) & "','" & SqlText(lsSecDesc) & "'," & ldbl_SecRate & ",'" & SqlText(dr1("ChallanNo") & "_" & dr1("BSRCode") & "_" & dr1("ChallanDate")) & "'),")
                                End If
                            End If

                            ' With iCounter starting at 1 and restarting at 0 and then 1, a flush
                            ' happens on the appended row that finds the counter at 2000 or more.
                            ' Deletes run before the inserts, or the rows just written for a
                            ' re-imported DocumentNo would be removed again.
                            If iCounter >= 2000 Then
                                If obj_DBTransactionMySQL Is Nothing Then
                                    obj_DBTransactionMySQL = New DBTransactionMySQL
                                End If
                                If sbDoc IsNot Nothing Then
                                    If sbDoc.Length > 0 Then
                                        mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Start Deleting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                                        ' A False result from ExecuteNonQuery is turned into a
                                        ' DataException, which the outer Catch logs and rethrows.
                                        ' Batches already sent stay written.
                                        If Not obj_DBTransactionMySQL.ExecuteNonQuery(lstrDeleteQuery & "(" & sbDoc.ToString.Substring(0, sbDoc.ToString.Length - 1) & ")", l_FinancialYear, str_Company) Then Throw New DataException("InsertFromStagingByProc_New ::: a write to " & str_Company & " failed")
                                        mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Finished Deleting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                                    End If
                                End If
                                If lStringb IsNot Nothing Then
                                    If lStringb.Length > 0 Then
                                        mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Start Inserting 2000" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                                        If Not obj_DBTransactionMySQL.ExecuteNonQuery(lstrQuery & lStringb.ToString.Substring(0, lStringb.ToString.Length - 1), l_FinancialYear, str_Company) Then Throw New DataException("InsertFromStagingByProc_New ::: a write to " & str_Company & " failed")
                                        mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Finished Inserting 2000" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                                    End If
                                End If
                                lStringb = New System.Text.StringBuilder
                                sbDoc = New System.Text.StringBuilder
                                iCounter = 0
                            End If
                        End If
                        iCounter += 1
                    End If
                Next
                ' Pending deletions run only together with pending inserts. If no valid row
                ' follows the last full batch, DocumentNo values queued since that batch are not
                ' deleted.
                If lStringb IsNot Nothing Then
                    If lStringb.ToString.Length > 0 Then
                        If obj_DBTransactionMySQL Is Nothing Then
                            obj_DBTransactionMySQL = New DBTransactionMySQL
                        End If
                        If sbDoc IsNot Nothing Then
                            If sbDoc.Length > 0 Then
                                mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Start Deleting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                                If Not obj_DBTransactionMySQL.ExecuteNonQuery(lstrDeleteQuery & "(" & sbDoc.ToString.Substring(0, sbDoc.ToString.Length - 1) & ")", l_FinancialYear, str_Company) Then Throw New DataException("InsertFromStagingByProc_New ::: a write to " & str_Company & " failed")
                                mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Finished Deleting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                            End If
                        End If
                        mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Start Inserting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                        If Not obj_DBTransactionMySQL.ExecuteNonQuery(lstrQuery & lStringb.ToString.Substring(0, lStringb.ToString.Length - 1), l_FinancialYear, str_Company) Then Throw New DataException("InsertFromStagingByProc_New ::: a write to " & str_Company & " failed")
                        mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New :: Finished Inserting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                    End If
                End If
                ' The list gets a name for each group that had a company, so after more than 20
                ' such groups those companies' connections are passed to KillConnections and the
                ' list restarts. A failure here is only logged, and the import continues.
                If ar.Count > 20 Then
                    Try
                        Dim objGen As New DALC_General
                        objGen.KillConnections(ar)
                        ar = New ArrayList
                    Catch ex As Exception
                        mdl_Functions.CreateLogStaging("While Killing MySql Process After 20 Exception = " & ex.Message, "DALC_mstParty", "Insert27FromStagingByProc")
                    End Try
                End If
            Next
            ' This passes the names collected since the last reset. As above, errors are logged
            ' and not rethrown.
            If ar.Count > 0 Then
                Try
                    Dim objGen As New DALC_General
                    objGen.KillConnections(ar)
                    ar = Nothing
                Catch ex As Exception
                    mdl_Functions.CreateLogStaging("While Killing MySql Process Exception = " & ex.Message, "DALC_mstParty", "Insert27FromStagingByProc")
                End Try
            End If
        Catch ex As Exception
            ' Because Throw leaves the method, the resets below run only when every group
            ' finishes, and after a failure the shared DBTransactionMySQL field keeps its
            ' instance.
            mdl_Functions.CreateLogStaging("InsertFromStagingByProc_New ::: Exception =" & ex.Message + " ::: " & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
            Throw
        End Try
        ' Clearing the field makes the next call create a new DBTransactionMySQL when it first has
        ' something to write.
        obj_DBTransactionMySQL = Nothing
        lStringb = Nothing
        ds = Nothing
        Return dtError
    End Function

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string before escaping. Callers add
    ''' the surrounding quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return MySqlHelper.EscapeString(Convert.ToString(value))
    End Function

#End Region
End Class
