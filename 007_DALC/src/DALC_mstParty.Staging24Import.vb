' Moves staged salary rows into the per-company tables, one distinct TAN and financial year at a
' time. For each group it resolves the company name, imports the group's employees, and validates
' every staged row. Each valid row becomes VALUES tuples for form24Deductee, SalaryDetailsAPI and
' EmployeeTaxInformation, plus PreSalTDS when there is previous-employer salary. These are sent as
' multi-row inserts through obj_DBTransactionMySQL in batches of 2000. Rows flagged as modified
' first have their DocumentNo deleted from the first two tables in the same batch, and failed rows
' go to the returned table instead.
Imports System.Data
Imports System.Text

Imports Microsoft.VisualBasic

Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Imports the staged rows for each distinct TAN and financial year, and returns one row (ID,
    ''' Error, DocumentNo, FYear) for each staged record that failed, over all groups. sbIds lists
    ''' every staged ID, failed or not, each followed by a comma.
    ''' </summary>
    Public Function Insert24FromStagingByProc_New(ds As DataSet, ByRef sbIds As StringBuilder, Optional IsDirectUpload As Boolean = False) As DataTable
        ' FYear is an Integer filled from a string below, so a financial year that does not
        ' convert to a number makes the implicit conversion throw, which ends the import through
        ' the Catch.
        Dim FYear As Integer = 0
        Dim TAN As String = ""
        Dim CName As String = ""
        Dim CNameArr As New ArrayList
        Dim sbQuery As New StringBuilder
        Dim sbQueryTax As New StringBuilder
        Dim sbQueryPerq As New StringBuilder
        Dim sbQueryTI As New StringBuilder
        Dim dt As New DataTable
        ' ResCnt counts valid rows in the current batch; it is set back to 1 for each group and
        ' drives the 2000-row flush.
        Dim ResCnt As Integer = 1
        Try
            ' sbIds is ByRef and replaced here, so any builder the caller passed in is discarded
            ' before the first ID is added.
            sbIds = New StringBuilder
            dt.Columns.Add("ID")
            dt.Columns.Add("Error")
            dt.Columns.Add("DocumentNo")
            dt.Columns.Add("FYear")
            ' ToTable(True, ...) yields the distinct Tan/Fyear pairs, so each pair is processed
            ' once however many staged rows it spans; every later step, including the flushes, is
            ' scoped to one pair.
            For Each drGC As DataRow In ds.Tables(0).DefaultView.ToTable(True, "Tan", "Fyear").Rows
                TAN = drGC("Tan").ToString
                FYear = drGC("Fyear").ToString
                ' LoadCompany runs again for every group, before GetCompName resolves the name
                ' that every ExecuteNonQuery call of this group receives.
                LoadCompany()
                CName = GetCompName(TAN, FYear)

                ' An empty name is not recorded here, but the group is still processed with it.
                If CName <> "" Then
                    CNameArr.Add(CName)
                End If
                ' The table returned by the employee import maps a PAN to a message, and an entry
                ' for a row's PAN overrides the validation result below.
                Dim hstPAN2SlNo As Hashtable
                If IsDirectUpload Then
                    hstPAN2SlNo = InsertEmployee_DirectImport(ds, CName, TAN, FYear)
                Else
                    hstPAN2SlNo = InsertEmployee_Briradex(CName, TAN, FYear, "24")
                End If
                mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Party Import Done" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))

                ' LoadEmployee is called after the employee import and before any row of the group
                ' reads dsEmployee.
                LoadEmployee(CName, FYear)
                mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Load All Required DT" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                ' Each group starts with empty batches, so no tuples from the previous TAN and
                ' year are sent with this group's FYear and CName.
                sbQuery = New StringBuilder
                sbQueryTax = New StringBuilder
                sbQueryPerq = New StringBuilder
                sbQueryTI = New StringBuilder

                Dim sbDelDocIds As New StringBuilder
                ' DeletedDocs lives for the whole group and is not cleared at a batch flush, so a
                ' DocumentNo is deleted at most once per group. Deleting it again in a later batch
                ' would remove the rows just inserted for it in an earlier one.
                Dim DeletedDocs As New HashSet(Of String)

                ' SlNo is replaced only when a mstEmployee row matches the PAN; otherwise a row
                ' keeps the previous row's value, or 1 for the first row of the group.
                Dim SlNo As Double = 1

                ' Each builder collects "(...)," tuples that are appended to these prefixes. The
                ' trailing comma is cut off with Substring when a batch is sent, giving one
                ' multi-row INSERT per table.
                Dim sqlQuery = "Insert into form24Deductee (serialNo,salary,HouseRent,Perquisite,ExemptedAll,GrossSalary,EntertainmentAll,Deduction16,NetSalary211,OtherIncome,GrossTotalIncome,Amount80G,OtherVIA,TotalDedVIA,TotalTaxable,IncomeTax,Cess,TDSSurcharge,TotalItPayble,Relief89,NetTaxPayble,quarter,PerkRate,MaxTaxPerk,Rebate87A,DocumentNo) values"
                Dim sqlQueryTax = "Insert into SalaryDetailsAPI (EmpID,Gross_Salary,Perquisites,Profits_in_lieuof_salary,Travelconcession,Gratuity,Commuted_Pension,Leave_encashment,HRA,OtherExemption,Standard_deduction,Entertainment_Allowance,ProfessionalTax,IncomeLoss_Houseproperty,Income_Othersources,GrossTotalIncome,80C_Gross,80C_Deductible,80CCC_Gross,80CCC_Deductible,80CCD1_Gross,80CCD1_Deductible,80CCD1B_Gross,80CCD1B_Deductible,80CCD2_Gross,80CCD2_Deductible,80D_Gross,80D_Deductible,80E_Gross,80E_Deductible,80G_Gross,80G_Qualifying,80G_Deductible,80TTA_Gross,80TTA_Qualifying,80TTA_Deductible,Other_CHA_VIA_Gross ,Other_CHA_VIA_Qualifying ,Other_CHA_VIA_Deductible ,TaxableIncome ,IncomeTax ,Rebate_87A ,Surcharge ,ECess ,Rebate_89 ,NetIncomeTax ,TaxdeductedFullYear ,WhetherHigherRate,WhetherRentPaid ,WhetherInterestPaid ,WhetherContributionsPaid ,WhetherOpting115BAC ,TotalPan_Landlord ,PAN_Landlord1 ,Name_Landlord1 ,PAN_Landlord2 ,Name_Landlord2 ,PAN_Landlord3 ,Name_Landlord3 ,PAN_Landlord4 ,Name_Landlord4 ,TotalPan_Lender,PAN_Lender1 ,Name_Lender1 ,PAN_Lender2 ,Name_Lender2 ,PAN_Lender3 ,Name_Lender3 ,PAN_Lender4 ,Name_Lender4 , Name_Superannuationfund ,EmpContributed_DateFrom ,EmpContributed_DateTo ,AmountContributedRepaid ,RateofDeductionTax ,Amount_Superannuationfund ,GrossTotalIncome_contribution,DocumentNo) values"
                Dim sqlQueryPerq = "Insert into PreSalTDS(SerialNo,Accesseeid,Salary,TDS) VALUES"
                Dim sqlQueryTI = "Insert into EmployeeTaxInformation (EmployeeId,TaxableIncome,TotalTax,Surcharge,EducationCess,RegimeStatus) values"
                ' The delete prefixes take a parenthesised list such as ('D1','D2') built from
                ' sbDelDocIds. Only these two tables are cleared by DocumentNo; the PreSalTDS and
                ' EmployeeTaxInformation inserts carry no DocumentNo.
                Dim sqlDelDoc As String = "Delete from form24Deductee where DocumentNo in "
                Dim sqlDelDocTax As String = "Delete from SalaryDetailsAPI where DocumentNo in "

                ResCnt = 1
                ' Select narrows the staged table back to this group's rows; TAN is compared as
                ' quoted text and FYear as a number.
                For Each dr As DataRow In ds.Tables(0).Select("TAN='" & TAN & "' and Fyear=" & FYear)

                    ' The ID is added before validation, so failed rows are listed in sbIds too.
                    sbIds.Append(dr("ID").ToString & ",")
                    ' AndAlso makes HashSet.Add run only for rows flagged Y, and Add returns False
                    ' for a DocumentNo already seen, so each document appears once in the delete
                    ' list. A modified row's document is queued for deletion even if the row then
                    ' fails validation.
                    If dr("IsModified").ToString = "Y" AndAlso DeletedDocs.Add(dr("DocumentNo").ToString.Trim) Then
                        sbDelDocIds.Append("'" & EscapeMySqlText(dr("DocumentNo").ToString.Trim) & "',")
                    End If
                    Dim ValidErrStr As String = ValidateDataOnly24Dededuction_Multiple(dr, CName)

                    If hstPAN2SlNo.ContainsKey(dr("PAN").ToString) Then
                        ' The hashtable value replaces the validation result outright. An empty
                        ' value lets the row pass even when validation found an error, and a
                        ' non-empty one fails it.
                        ValidErrStr = hstPAN2SlNo.Item(dr("PAN").ToString)
                    End If

                    If String.IsNullOrEmpty(ValidErrStr) = False Then
                        ' A failed row is only reported; it adds nothing to any batch and does not
                        ' advance ResCnt.
                        dt.Rows.Add(dr("ID").ToString.Trim, ValidErrStr, dr("DocumentNo").ToString.Trim, dr("FYear").ToString.Trim)
                    Else

                        Dim drEmp() As DataRow = dsEmployee.Tables("mstEmployee").Select("strPAN='" & dr("PAN").ToString & "'")
                        If drEmp.Length > 0 Then
                            ' Only the first matching employee's SerialNo is used, and it keys
                            ' this row in all four tables.
                            SlNo = drEmp(0)("SerialNo").ToString
                        End If

                        ' These three stay 0, so ExemptedAll, GrossSalary, NetSalary211,
                        ' GrossTotalIncome and TotalDedVIA in form24Deductee are written as 0.
                        Dim FVUL As Double = 0
                        Dim GrossEPF As Double = 0
                        Dim TotGTI_VUL As Double = 0


                        ' In VB, + binds tighter than &, so the salary column is a sum: 500000
                        ' current plus 200000 previous gives 700000. Val reads only the leading
                        ' number, so an empty cell becomes 0 and "12,000" becomes 12. NetIncomeTax
                        ' fills both TotalItPayble and NetTaxPayble, and the quarter is always
                        ' 'Q1'.
                        sbQuery.Append("(" & SlNo & "," & Val(dr("SalaryFromCurrentEmployer").ToString) + Val(dr("SalaryFromPrevEmployer").ToString) & "," & Val(dr("HRA").ToString) & "," & Val(dr("ValueOfPerquisites").ToString) & "," & FVUL & "," & GrossEPF & "," & Val(dr("EntertainmentAllowance").ToString) & "," & Val(dr("StandardDeduction").ToString) & "," & GrossEPF & "," & Val(dr("IncomeFromOS").ToString) & "," & GrossEPF & "," & Val(dr("Ded80G").ToString.Trim) & "," & Val(dr("DedOtherCh6a").ToString.Trim) & "," & TotGTI_VUL & "," & Val(dr("TaxableIncome").ToString.Trim) & "," & Val(dr("IncomeTax").ToString.Trim) & "," & Val(dr("Cess").ToString.Trim) & "," & Val(dr("Surcharge").ToString.Trim) & "," & Val(dr("NetIncomeTax").ToString.Trim) & "," & Val(dr("Relife89").ToString.Trim) & "," & Val(dr("NetIncomeTax").ToString.Trim) & ",'Q1',0,0," & Val(dr("Rebate87A").ToString.Trim) & ",'" & EscapeMySqlText(dr("DocumentNo").ToString.Trim) & "'),")

                        ' TaxpaidTot goes to TaxdeductedFullYear: 45000 net tax plus 5000 deducted
                        ' by the previous employer gives 50000.
                        Dim TaxpaidTot As Double = Val(dr("NetIncomeTax").ToString.Trim) + Val(dr("TDSFromPrevEmployer").ToString.Trim)
                        Dim AmtTaxRecovered As Double = 0
                        ' rsnAmtTaxRecovered fills the WhetherHigherRate column and is always "N"
                        ' here.
                        Dim rsnAmtTaxRecovered As String = "N"

                        ' TaxByEmpTot adds the nine exemptions and deductions that TotGTI
                        ' subtracts from income.
                        Dim TaxByEmpTot As Double = Val(dr("LTA").ToString) + Val(dr("Gratuity").ToString) + _
                                                    Val(dr("Pension").ToString) + _
                                                    Val(dr("LeaveEncashment").ToString) + _
                                                    Val(dr("HRA").ToString) + _
                                                    Val(dr("AmountOfAnyOtherExemption10").ToString) + _
                                                    Val(dr("StandardDeduction").ToString) + _
                                                    Val(dr("EntertainmentAllowance").ToString) + _
                                                    Val(dr("ProfessionalTax").ToString.Trim)

                        ' Example: salary 800000, perquisites 20000, house property -30000 and
                        ' other sources 10000 give 800000. With HRA 100000, standard deduction
                        ' 50000 and professional tax 2500, the result is 800000 - 152500 = 647500.
                        ' Previous-employer salary is left out here, unlike the form24Deductee
                        ' salary column.
                        Dim TotGTI As Double = Val(dr("SalaryFromCurrentEmployer").ToString) + Val(dr("ValueOfPerquisites").ToString) + _
                                                   Val(dr("ProfitInlieuOfsalary").ToString) + _
                                                    Val(dr("IncomeFromHP").ToString.Trim) + _
                                                   Val(dr("IncomeFromOS").ToString.Trim) - TaxByEmpTot


                        ' Values follow the column order of sqlQueryTax one for one, so adding or
                        ' moving a column means changing both. Text fields pass through
                        ' EscapeMySqlText and numeric ones through Val, including the contribution
                        ' dates.
                        sbQueryTax.Append("(" & SlNo & "," & Val(dr("SalaryFromCurrentEmployer").ToString) & "," & Val(dr("ValueOfPerquisites").ToString) & "," & Val(dr("ProfitInlieuOfsalary").ToString) & "," & Val(dr("LTA").ToString) & "," & Val(dr("Gratuity").ToString) & "," & Val(dr("Pension").ToString) & "," & Val(dr("LeaveEncashment").ToString) & "," & Val(dr("HRA").ToString) & "," & Val(dr("AmountOfAnyOtherExemption10").ToString) & "," & Val(dr("StandardDeduction").ToString) & "," & Val(dr("EntertainmentAllowance").ToString) & "," & Val(dr("ProfessionalTax").ToString.Trim) & "," & Val(dr("IncomeFromHP").ToString.Trim) & "," & Val(dr("IncomeFromOS").ToString.Trim) & "," & TotGTI & "," & Val(dr("Gross80C").ToString.Trim) & "," & Val(dr("Ded80C").ToString.Trim) & "," & Val(dr("Gross80CCC").ToString.Trim) & "," & Val(dr("Ded80CCC").ToString.Trim) & "," & Val(dr("Gross80CCD").ToString.Trim) & "," & Val(dr("Ded80CCD").ToString.Trim) & "," & Val(dr("Gross80CCD1B").ToString.Trim) & "," & Val(dr("Ded80CCD1B").ToString.Trim) & "," & Val(dr("Gross80CCD2").ToString.Trim) & "," & Val(dr("Ded80CCD2").ToString.Trim) & "," & Val(dr("Gross80D").ToString.Trim) & "," & Val(dr("Ded80D").ToString.Trim) & "," & Val(dr("Gross80E").ToString.Trim) & "," & Val(dr("Ded80E").ToString.Trim) & "," & Val(dr("Gross80G").ToString.Trim) & "," & Val(dr("Qual80G").ToString.Trim) & "," & Val(dr("Ded80G").ToString.Trim) & "," & Val(dr("Gross80TTA").ToString.Trim) & "," & Val(dr("Qual80TTA").ToString.Trim) & "," & Val(dr("Ded80TTA").ToString.Trim) & "," & Val(dr("GrossOtherCh6a").ToString.Trim) & "," & Val(dr("QualOtherCh6a").ToString.Trim) & "," & Val(dr("DedOtherCh6a").ToString.Trim) & "," & Val(dr("TaxableIncome").ToString.Trim) & "," & Val(dr("IncomeTax").ToString.Trim) & "," & Val(dr("Rebate87A").ToString.Trim) & "," & Val(dr("Surcharge").ToString.Trim) & "," & Val(dr("Cess").ToString.Trim) & "," & Val(dr("Relife89").ToString.Trim) & "," & Val(dr("NetIncomeTax").ToString.Trim) & "," & TaxpaidTot & ",'" & rsnAmtTaxRecovered & "','" & EscapeMySqlText(dr("Whethe_Rent_Paid_Exceeds_1_lakhs").ToString.Trim) & "','" & EscapeMySqlText(dr("Whether_Interest_Paid_To_Lender").ToString.Trim) & "','" & EscapeMySqlText(dr("Whether_Contributions_Paid_By_trustees").ToString.Trim) & "','" & EscapeMySqlText(dr("IncomeTaxRegime").ToString.Trim) & "'," & Val(dr("Total_No_Of_PAN_of_Landlord").ToString.Trim) & ",'" & EscapeMySqlText(dr("Landlord_PAN1").ToString.Trim) & "','" & EscapeMySqlText(dr("Landlord1").ToString.Trim) & "','" & EscapeMySqlText(dr("Landlord_PAN2").ToString.Trim) & "','" & EscapeMySqlText(dr("Landlord2").ToString.Trim) & "','" & EscapeMySqlText(dr("Landlord_PAN3").ToString.Trim) & "','" & EscapeMySqlText(dr("Landlord3").ToString.Trim) & "','" & EscapeMySqlText(dr("Landlord_PAN4").ToString.Trim) & "','" & EscapeMySqlText(dr("Landlord4").ToString.Trim) & "'," & Val(dr("Total_No_Of_PAN_of_Lender").ToString.Trim) & ",'" & EscapeMySqlText(dr("Lender_PAN1").ToString.Trim) & "','" & EscapeMySqlText(dr("Lender1").ToString.Trim) & "','" & EscapeMySqlText(dr("Lender_PAN2").ToString.Trim) & "','" & EscapeMySqlText(dr("Lender2").ToString.Trim) & "','" & EscapeMySqlText(dr("Lender_PAN3").ToString.Trim) & "','" & EscapeMySqlText(dr("Lender3").ToString.Trim) & "','" & EscapeMySqlText(dr("Lender_PAN4").ToString.Trim) & "','" & EscapeMySqlText(dr("Lender4").ToString.Trim) & "','" & EscapeMySqlText(dr("Name_Of_Superannuation_Fund").ToString.Trim) & "'," & Val(dr("FromDate_Of_Contribution").ToString.Trim) & "," & Val(dr("ToDate_Of_Contribution").ToString.Trim) & "," & Val(dr("Amount_Of_Contribution_Repaid_On_Account_Of_PI").ToString.Trim) & "," & Val(dr("Average_Rate_Of_Deduction_Of_Tax_During_Preceding_Three_Years").ToString.Trim) & "," & Val(dr("Amount_Of_Tax_Deducted_On_Repayment_Of_Superannuation_Fund").ToString.Trim) & "," & Val(dr("Gross_Total_Income_including_Contribution").ToString.Trim) & ",'" & EscapeMySqlText(dr("DocumentNo").ToString.Trim) & "'),")

                        Dim TotPrevSal As Double = Val(dr("SalaryFromPrevEmployer").ToString)
                        Dim Salary As Double = Val(dr("SalaryFromPrevEmployer").ToString)

                        ' A PreSalTDS tuple is added only for a positive previous-employer salary,
                        ' so this batch can be empty while the others are not.
                        If TotPrevSal > 0 Then

                            ' SlNo fills both SerialNo and Accesseeid, and the previous-employer
                            ' salary fills both Salary and TDS.
                            sbQueryPerq.Append("(" & SlNo & "," & SlNo & "," & TotPrevSal & "," & Salary & "),")

                        End If

                        sbQueryTI.Append("(" & SlNo & "," & Val(dr("TaxableIncome").ToString.Trim) & "," & Val(dr("IncomeTax").ToString.Trim) & "," & Val(dr("Surcharge").ToString.Trim) & "," & Val(dr("Cess").ToString.Trim) & ",'" & EscapeMySqlText(dr("IncomeTaxRegime").ToString.Trim) & "'),")

                        ' ResCnt is 1 when the first tuple is added, so this is true right after
                        ' the 2000th valid row. The reset to 0 followed by the increment makes the
                        ' next batch start at 1 again.
                        If ResCnt = 2000 Then
                            ' The connection object is created on first use and reused across
                            ' batches and groups until it is cleared after the loop.
                            If obj_DBTransactionMySQL Is Nothing Then
                                obj_DBTransactionMySQL = New DBTransactionMySQL()
                            End If
                            ' Deletes run before the inserts of the same batch, so the old rows of
                            ' a modified document are removed and its new rows remain.
                            If Not sbDelDocIds Is Nothing AndAlso sbDelDocIds.Length > 0 Then
                                mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Start Deleting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                                obj_DBTransactionMySQL.ExecuteNonQuery(sqlDelDoc & "(" & sbDelDocIds.ToString.Substring(0, sbDelDocIds.ToString.Length - 1) & ")", FYear, CName)
                                obj_DBTransactionMySQL.ExecuteNonQuery(sqlDelDocTax & "(" & sbDelDocIds.ToString.Substring(0, sbDelDocIds.ToString.Length - 1) & ")", FYear, CName)
                                mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Finished Deleting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                            End If

                            ' sbQuery, sbQueryTax and sbQueryTI always gain a tuple together, so
                            ' checking sbQuery covers all three. Only sbQueryPerq needs its own
                            ' check, because Substring on an empty builder would throw.
                            If Not sbQuery Is Nothing AndAlso sbQuery.Length > 0 Then
                                mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Start Inserting 2000" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                                obj_DBTransactionMySQL.ExecuteNonQuery(sqlQuery & sbQuery.ToString.Substring(0, sbQuery.ToString.Length - 1), FYear, CName)
                                obj_DBTransactionMySQL.ExecuteNonQuery(sqlQueryTax & sbQueryTax.ToString.Substring(0, sbQueryTax.ToString.Length - 1), FYear, CName)
                                If sbQueryPerq.Length > 0 Then
                                    obj_DBTransactionMySQL.ExecuteNonQuery(sqlQueryPerq & sbQueryPerq.ToString.Substring(0, sbQueryPerq.ToString.Length - 1), FYear, CName)
                                End If
                                obj_DBTransactionMySQL.ExecuteNonQuery(sqlQueryTI & sbQueryTI.ToString.Substring(0, sbQueryTI.ToString.Length - 1), FYear, CName)


                                mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Finished Inserting 2000" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                            End If

                            sbQuery = New StringBuilder
                            sbQueryTax = New StringBuilder
                            sbQueryPerq = New StringBuilder
                            sbQueryTI = New StringBuilder
                            sbDelDocIds = New StringBuilder
                            ResCnt = 0
                        End If
                        ResCnt = ResCnt + 1
                    End If

                Next

                ' This sends the group's remainder of fewer than 2000 rows. Queued deletes go out
                ' only when at least one valid row is waiting, so if every row after the last
                ' flush failed, their document deletions are not run.
                If Not sbQuery Is Nothing AndAlso sbQuery.ToString.Length > 0 Then
                    If obj_DBTransactionMySQL Is Nothing Then
                        obj_DBTransactionMySQL = New DBTransactionMySQL()
                    End If

                    If Not sbDelDocIds Is Nothing AndAlso sbDelDocIds.Length > 0 Then
                        mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Start Deleting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                        obj_DBTransactionMySQL.ExecuteNonQuery(sqlDelDoc & "(" & sbDelDocIds.ToString.Substring(0, sbDelDocIds.ToString.Length - 1) & ")", FYear, CName)
                        obj_DBTransactionMySQL.ExecuteNonQuery(sqlDelDocTax & "(" & sbDelDocIds.ToString.Substring(0, sbDelDocIds.ToString.Length - 1) & ")", FYear, CName)
                        mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Finished Deleting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                    End If

                    mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Start Inserting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                    obj_DBTransactionMySQL.ExecuteNonQuery(sqlQuery & sbQuery.ToString.Substring(0, sbQuery.ToString.Length - 1), FYear, CName)
                    obj_DBTransactionMySQL.ExecuteNonQuery(sqlQueryTax & sbQueryTax.ToString.Substring(0, sbQueryTax.ToString.Length - 1), FYear, CName)
                    If sbQueryPerq.Length > 0 Then
                        obj_DBTransactionMySQL.ExecuteNonQuery(sqlQueryPerq & sbQueryPerq.ToString.Substring(0, sbQueryPerq.ToString.Length - 1), FYear, CName)
                    End If
                    obj_DBTransactionMySQL.ExecuteNonQuery(sqlQueryTI & sbQueryTI.ToString.Substring(0, sbQueryTI.ToString.Length - 1), FYear, CName)

                    mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New :: Finished Inserting" & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                End If
            Next
        Catch ex As Exception
            ' Any failure ends every remaining group and is logged and passed on. Batches already
            ' sent stay written.
            mdl_Functions.CreateLogStaging("Insert24FromStagingByProc_New ::: Exception =" & ex.Message & " ::: " & System.DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
            ' Throw without an argument keeps the original stack trace. On this path the cleanup
            ' after End Try does not run, so obj_DBTransactionMySQL stays set.
            Throw

        End Try
        ' Clearing the shared connection object makes the next call create a new
        ' DBTransactionMySQL.
        obj_DBTransactionMySQL = Nothing
        sbQuery = Nothing
        sbQueryTax = Nothing
        sbQueryPerq = Nothing
        sbQueryTI = Nothing
        ' ds is passed ByVal, so this clears only the local reference and leaves the caller's
        ' DataSet untouched.
        ds = Nothing

        Return dt
    End Function

    ''' <summary>
    ''' Doubles backslashes and single quotes so the value can sit inside a single-quoted MySQL
    ''' literal: it's a\b becomes it''s a\\b. Nothing yields an empty string.
    ''' </summary>
    Private Shared Function EscapeMySqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

End Class
