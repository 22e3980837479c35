' Imports staged form 27 deduction rows into each company's database, one batch per distinct TAN
' and financial year pair in the first table of the DataSet. For each pair it resolves the
' company, creates the parties, and loads section, country and existing-deduction lookups into
' shared state such as dsSection. It then validates every row, queues a deduction insert plus its
' extension insert for each valid row, deletes earlier copies of modified documents, and runs the
' batch through obj_DBTransactionMySQL. Rejected rows come back in the returned table with their
' error, while the IDs of all visited staging rows are appended to sbIds.
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports System.Data.OleDb

Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Returns a table of rejected rows with the columns ID, Error, DocumentNo and FYear. sbIds is
    ''' replaced with a new builder holding comma-separated staging IDs, each followed by a comma.
    ''' On any exception the method logs it and rethrows, so no table is returned.
    ''' </summary>
    Public Function Insert27FromStagingByProc_New(ByVal ds As DataSet, ByRef sbIds As Text.StringBuilder, Optional IsDirectUpload As Boolean = False) As DataTable
        Dim dt As New DataTable()

        Try
            Dim strTan As String = ""
            Dim strCompName As String = ""
            Dim arrCompNames As New ArrayList()
            Dim arrInsertquery As New ArrayList()
            Dim strCompID As String = ""
            Dim strSectionNewAct As String = ""
            Dim strDBSectionNewActCode As String = ""
            Dim Fyear As Integer = 0

            ' Later code reads ChallanNo, BSRCode and ChallanDate from every row, so these columns
            ' are added when missing to keep those reads from throwing on staging data that lacks
            ' them.
            If Not ds.Tables(0).Columns.Contains("ChallanNo") Then
                ds.Tables(0).Columns.Add("ChallanNo")
            End If
            If Not ds.Tables(0).Columns.Contains("BSRCode") Then
                ds.Tables(0).Columns.Add("BSRCode")
            End If
            If Not ds.Tables(0).Columns.Contains("ChallanDate") Then
                ds.Tables(0).Columns.Add("ChallanDate")
            End If

            sbIds = New System.Text.StringBuilder
            dt.Columns.Add("ID")
            dt.Columns.Add("Error")
            dt.Columns.Add("DocumentNo")
            dt.Columns.Add("FYear")
            ' ToTable(True, ...) gives one row per distinct Tan and Fyear pair, so each company
            ' and year is imported as its own batch with its own lookups.
            For Each row27 As DataRow In ds.Tables(0).DefaultView.ToTable(True, "Tan", "Fyear").Rows
                strTan = row27("Tan").ToString()
                Fyear = row27("Fyear").ToString()
                arrInsertquery = New ArrayList()
                LoadCompany()
                Dim IsModifiedAlreadyExist27 As New Text.StringBuilder
                ' With IsCoreDb the company value has the form name-id, for example "abc-12"
                ' yields the name "abc" and the ID "12". Otherwise strCompID keeps its earlier
                ' value.
                strCompName = GetCompName(strTan, Fyear)

                If strCompName <> "" Then
                    If IsCoreDb Then
                        strCompID = strCompName.Split("-"c)(1)
                        strCompName = strCompName.Split("-"c)(0)
                    End If

                    arrCompNames.Add(strCompName)
                End If

                '' insert Party  
                Dim htPartyID As Hashtable
                ' The returned hashtable is keyed "PAN-DeducteeName-Section". A value found for a
                ' row's key becomes that row's error message below.
                If IsDirectUpload Then
                    htPartyID = InsertParty_DirectImport(ds, strCompName, strTan, Fyear, "27", strCompID)
                Else
                    htPartyID = InsertParty_Briradex(strCompName, strTan, Fyear, "27", strCompID)
                End If
                ' These loads must come before the row loop: dsSection supplies the section table,
                ' Tables(1), and the mstparty table used to find party IDs.
                LoadCountry()
                LoadSection(strCompName, Fyear, "27", strCompID)
                LoadExistingDeduction(strCompName, Fyear, "27", strCompID)

                ' partyId is set once per group, so a row whose PAN finds no party keeps the
                ' previous row's ID, or 1 for the first row.
                Dim partyId As Double = 1
                Dim str27Delete_PreImportCheck As String = ""
                ' Both delete prefixes are completed at the end of the group with the collected
                ' document list. The extension delete runs first because its subquery needs the
                ' DetailOfTaxDed27 rows that the second delete removes.
                str27Delete_PreImportCheck = "Delete from DetailOfTaxDed27 where DocumentNo in "
                Dim str27ExtDeleteIn_PreImportCheck As String = ""
                str27ExtDeleteIn_PreImportCheck = "Delete from ExtDetailOfTaxDed27 where Dedid in(Select ID from DetailOfTaxDed27 where  DocumentNo in "

                For Each rowAdd As DataRow In ds.Tables(0).Select("TAN='" + strTan + "' and Fyear=" & Fyear)
                    Dim strErrmsg As String = ""
                    Dim strSection As String = ""

                    ' From financial year 2026 the staged section may be the old tax section, the
                    ' new act's section name or its code. It is tried against each in that order,
                    ' and a match yields all three stored values. The new-act values are declared
                    ' outside the loop, so an unmatched row keeps those of an earlier row.
                    If Fyear >= 2026 Then
                        strSection = rowAdd("Section").ToString()
                        If dsSection.Tables.Count > 0 Then
                            Dim drSection As DataRow()
                            drSection = dsSection.Tables(1).Select("TaxSection='" + strSection + "'")

                            If drSection.Length = 0 Then
                                drSection = dsSection.Tables(1).Select("SectionNewITAct='" + strSection + "'")
                            End If
                            If drSection.Length = 0 Then
                                drSection = dsSection.Tables(1).Select("CodeNewITAct='" + strSection + "'")
                            End If

                            If drSection.Length > 0 Then
                                strSection = drSection(0)("TaxSection")
                                strSectionNewAct = drSection(0)("SectionNewITAct")
                                strDBSectionNewActCode = drSection(0)("CodeNewITAct")
                            End If
                        End If
                    Else
                        strSection = rowAdd("Section").ToString()
                    End If
                    ' Every visited row's ID is recorded here, before validation, so rejected rows
                    ' are listed too.
                    sbIds.Append(rowAdd("ID").ToString() + ",")
                    If rowAdd("IsModified").ToString() = "Y" Then
                        ' A modified document is queued for deletion of its existing copy unless
                        ' staging_allowduplicatedoc.enc exists in the application folder.
                        If Not System.IO.File.Exists(My.Application.Info.DirectoryPath & "\staging_allowduplicatedoc.enc") Then
                            IsModifiedAlreadyExist27.Append("'" & SqlText(rowAdd("DocumentNo").ToString()) & "',")
                        End If
                    End If

                    ' A party error found for the row's key replaces the validation message.
                    strErrmsg = Validate27DataOnlyDededuction_New(rowAdd, strCompName)
                    If rowAdd("PAN").ToString().ToUpper().Trim() = "PANNOTAVBL" Then
                        If htPartyID.ContainsKey(rowAdd("PAN").ToString() + "-" + rowAdd("DeducteeName").ToString() + "-" + rowAdd("Section").ToString()) Then
                            strErrmsg = htPartyID(rowAdd("PAN").ToString() + "-" + rowAdd("DeducteeName").ToString() + "-" + rowAdd("Section").ToString())
                        End If
                    Else
                        If htPartyID.ContainsKey(rowAdd("PAN").ToString() + "-" + rowAdd("DeducteeName").ToString() + "-" + rowAdd("Section").ToString()) Then
                            strErrmsg = htPartyID(rowAdd("PAN").ToString() + "-" + rowAdd("DeducteeName").ToString() + "-" + rowAdd("Section").ToString())
                        End If
                    End If

                    ' A row with any message is reported and left out of the batch.
                    If Not String.IsNullOrEmpty(strErrmsg) Then
                        ''append rows in data table
                        dt.Rows.Add(New Object() {rowAdd("ID").ToString().Trim(), strErrmsg, rowAdd("DocumentNo").ToString().Trim(), rowAdd("FYear").ToString().Trim()})
                    Else
                        ' Rows with the placeholder PAN PANNOTAVBL match a party by PAN and name,
                        ' because the placeholder alone would match any such party. Other rows
                        ' match by PAN alone.
                        If rowAdd("PAN").ToString().ToUpper().Trim() = "PANNOTAVBL" Then
                            Dim dPartyID As DataRow() = dsSection.Tables("mstparty").[Select]("PANNo='" + rowAdd("PAN").ToString() + "' and PName='" + rowAdd("DeducteeName").ToString().Replace("'", "''") + "'")
                            If dPartyID IsNot Nothing AndAlso dPartyID.Length > 0 Then
                                partyId = dPartyID(0)("Id").ToString()
                            End If
                        Else
                            Dim dPartyID As DataRow() = dsSection.Tables("mstparty").[Select]("PANNo='" + rowAdd("PAN").ToString() + "'")
                            If dPartyID IsNot Nothing AndAlso dPartyID.Length > 0 Then
                                partyId = dPartyID(0)("Id").ToString()
                            End If
                        End If

                        Dim TDS As Double = 0
                        Dim AggregateIncome As Double = 0
                        Dim GrossUp As String = ""
                        Dim str As String = ""

                        ' The 2026 form stores the resolved section plus the new act's section and
                        ' code, and a ChallanDetails value joined as
                        ' ChallanNo_BSRCode_ChallanDate. SecRate and GrossupAmount get 0,
                        ' TaxSectionDetail gets an empty string, and AggregateIncome gets the
                        ' payment amount. Each statement ends with Select max(ID).
                        If Fyear >= 2026 Then
                            str = "Insert into DetailOfTaxDed27 (PartyID,TaxSection,SecRate,AmountPaid,DteAmountPaid,GrossIndicator,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,Quarter,chkTaxPaid,GrossupAmount,Certificateno,TaxSectionDetail,DocumentNo,AggregateIncome,ChallanDetails,SectionNewITAct, CodeNewITAct) values(" & partyId & ",'" & SqlText(strSection) & "'," & TDS & "," & SqlNumber(rowAdd("PaymentAmount")) & "," & SqlNumber(rowAdd("PaymentDate")) & ",'" & SqlText(rowAdd("GrossingUpIndicator").ToString()) & "'," & SqlNumber(rowAdd("Rate")) & "," & SqlNumber(rowAdd("TotalDeductedAmt")) & "," & SqlNumber(rowAdd("Cess")) & "," & SqlNumber(rowAdd("Surcharge")) & "," & SqlNumber(rowAdd("TDS")) & ",'YES','C'," & SqlNumber(rowAdd("PaymentDate")) & "," & SqlNumber(rowAdd("PaymentDate")) & ",'" & SqlText(rowAdd("Reason").ToString()) & "','" & GetQuarter(rowAdd("PaymentDate").ToString(), rowAdd("Fyear").ToString()) & "','False'," & AggregateIncome & ",'" & SqlText(rowAdd("Certificateno").ToString()) & "','" & GrossUp & "','" & SqlText(rowAdd("DocumentNo").ToString()) & "'," & SqlNumber(rowAdd("PaymentAmount")) & ",'" & SqlText(rowAdd("ChallanNo") & "_" & rowAdd("BSRCode") & "_" & rowAdd("ChallanDate")) & "','" & SqlText(strSectionNewAct) & "','" & SqlText(strDBSectionNewActCode) & "');Select max(ID) from DetailOfTaxDed27;"
                        Else
                            str = "Insert into DetailOfTaxDed27 (PartyID,TaxSection,SecRate,AmountPaid,DteAmountPaid,GrossIndicator,RateofTax,AmtOfTax,CessAmount,SurchargeAmount,RateAmount,Updated,PaidByBookEntry,DteOfDeduction,DteIssCerti,Reason,Quarter,chkTaxPaid,GrossupAmount,Certificateno,TaxSectionDetail,DocumentNo,AggregateIncome) values(" & partyId & ",'" & SqlText(rowAdd("Section").ToString()) & "'," & TDS & "," & SqlNumber(rowAdd("PaymentAmount")) & "," & SqlNumber(rowAdd("PaymentDate")) & ",'" & SqlText(rowAdd("GrossingUpIndicator").ToString()) & "'," & SqlNumber(rowAdd("Rate")) & "," & SqlNumber(rowAdd("TotalDeductedAmt")) & "," & SqlNumber(rowAdd("Cess")) & "," & SqlNumber(rowAdd("Surcharge")) & "," & SqlNumber(rowAdd("TDS")) & ",'YES','C'," & SqlNumber(rowAdd("PaymentDate")) & "," & SqlNumber(rowAdd("PaymentDate")) & ",'" & SqlText(rowAdd("Reason").ToString()) & "','" & GetQuarter(rowAdd("PaymentDate").ToString(), rowAdd("Fyear").ToString()) & "','False'," & AggregateIncome & ",'" & SqlText(rowAdd("Certificateno").ToString()) & "','" & GrossUp & "','" & SqlText(rowAdd("DocumentNo").ToString()) & "'," & SqlNumber(rowAdd("PaymentAmount")) & " );Select max(ID) from DetailOfTaxDed27;"
                        End If
                        ' The extension row carries the token MaxDedId in place of a number. It is
                        ' queued right after its deduction insert, so the two stay paired in the
                        ' list.
                        Dim strExt As String = "insert into ExtDetailOfTaxDed27 (PartyId, Dedid, NatureRemittance, AckNo, TDSRateAsPer) values(" & partyId & ",MaxDedId,'" & SqlText(rowAdd("Nature_Of_Remittance").ToString()) & "','" & SqlText(rowAdd("Unique_ackno_of_the_form_15CA").ToString()) & "','" & SqlText(rowAdd("TDS_as_per_IT_Act_and_DTAA").ToString()) & "');"

                        arrInsertquery.Add(str)
                        arrInsertquery.Add(strExt)
                    End If
                Next

                ' The transaction object is created lazily and cleared after a successful run, so
                ' the next call builds a new one.
                If obj_DBTransactionMySQL Is Nothing Then
                    obj_DBTransactionMySQL = New DBTransactionMySQL()
                End If
                If IsModifiedAlreadyExist27 IsNot Nothing AndAlso IsModifiedAlreadyExist27.Length > 0 Then
                    ' Substring drops the trailing comma, for example "'D1','D2'," becomes
                    ' "'D1','D2'". A failed delete throws, so the group's inserts never run on top
                    ' of the old copies.
                    If Not obj_DBTransactionMySQL.ExecuteNonQuery(str27ExtDeleteIn_PreImportCheck + "(" + IsModifiedAlreadyExist27.ToString().Substring(0, IsModifiedAlreadyExist27.ToString().Length - 1) + "))", Fyear, strCompName) Then Throw New DataException("Insert27FromStagingByProc_New ::: the delete of modified documents failed in " & strCompName)
                    If Not obj_DBTransactionMySQL.ExecuteNonQuery(str27Delete_PreImportCheck + "(" + IsModifiedAlreadyExist27.ToString().Substring(0, IsModifiedAlreadyExist27.ToString().Length - 1) + ")", Fyear, strCompName) Then Throw New DataException("Insert27FromStagingByProc_New ::: the delete of modified documents failed in " & strCompName)
                End If

                obj_DBTransactionMySQL.ExecuteNonQueryTDS_Multiple27Q(arrInsertquery, Fyear, strCompName)
            Next

        Catch ex As Exception
            ' The log line adds the exception text and a timestamp. Throw then rethrows the
            ' original exception to the caller.
            Dim StrData As String = "Insert27FromStagingByProc_New ::: Exception =" + ex.Message + " ::: " + DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF")
            CreateLogStaging(StrData, "", "")
            Throw
        End Try
        ' ds is passed ByVal, so clearing it affects only this local reference, not the caller's
        ' DataSet.
        obj_DBTransactionMySQL = Nothing
        ds = Nothing
        Return dt
    End Function

End Class
