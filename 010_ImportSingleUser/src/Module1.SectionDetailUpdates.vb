' Brings the default rows of the sectiondetail table (those with PartyId Null or 0) up to date for
' a financial year, adding, renaming, re-rating and removing tax sections. The method reads those
' rows once into a DataSet and tests the in-memory copy with DataTable.Select. It queues the
' matching SQL text in an ArrayList and sends the whole list to ExecuteNonQueryTDS_MultipleNew. A
' second pass re-reads the table after that batch and queues a further batch of renames,
' de-duplication and an insert for years from 2020. Glb_TDSType decides whether a new default row
' gets PartyId 0 ("MULTIUSER") or Null, and each pass logs its own exceptions without stopping the
' other.
Option Explicit On
Imports System
Imports System.Collections
Imports System.Data
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports WebControlCS.clsUtility
Imports System.Net.Mail
Partial Module Module1

    ''' <summary>
    ''' Fyear is compared against calendar-year thresholds to choose which changes apply.
    ''' DatabaseComp is passed unchanged to both the read call and the execute call.
    ''' </summary>
    Public Sub updatesectiondetail2010New(Fyear As Integer, DatabaseComp As String)
        Dim strSql As String
        'updating section code
        Dim dsTemp As New DataSet
        ' Holds complete SQL statements as strings, not bound parameters, in the order they are
        ' queued.
        Dim alParameters As New ArrayList
        ' Reused for every check below; each check needs only the count of matching rows.
        Dim drTemp() As DataRow
        Try
            'updating sectiondetail table
            strSql = "Select * from SectionDetail Where  partyid is null  or partyid =0"
            ' Only default rows are loaded, so every in-memory check below sees only those rows.
            ' The statements it triggers may still have no PartyId condition.
            dsTemp = GetDataset_Multiuser(strSql, "SectionDetail", DatabaseComp)
            If Not dsTemp Is Nothing Then
                ' The table is loaded as "SectionDetail" but looked up as "sectiondetail".
                ' DataTableCollection.Item falls back to a case-insensitive match when no exact
                ' name matches.
                If Not dsTemp.Tables.Item("sectiondetail") Is Nothing Then

                    ' Any of three spellings counts as an existing machinery-rent row. For
                    ' example, a table holding only 'Rent to Machinary' at rate 2 matches the
                    ' third branch, so nothing is inserted, and that row is renamed to 'Rent on
                    ' Machinery' further down.
                    drTemp = dsTemp.Tables.Item("sectiondetail").Select("((Description='Rent on Machinery' and TaxRate=2 and form = 26) or (TaxSection = '194I' and Description='Rent on Machinery(After 31/05/2007)') or (Description='Rent to Machinary' and TaxRate=2)) and (PartyId = 0 or PartyId is Null)")
                    If drTemp.Length = 0 Then
                        ' Either TDS type inserts this row with PartyId 0 and Surcharge 0.
                        If Glb_TDSType = "MULTIUSER" Then
                            strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId,Surcharge)" & _
                                            "values('194I','Rent on Machinery',2,26,0,0)"
                        Else
                            strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId,Surcharge)" & _
                                            "values('194I','Rent on Machinery',2,26,0,0)"
                        End If
                        alParameters.Add(strSql)
                    End If
                    ' Applies from 2023 inclusive: Fyear 2023 adds the 194BA row if it is absent,
                    ' and 2022 skips it.
                    If Fyear >= 2023 Then
                        drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Winnings from online games' and TaxRate=30 and form = 26 and (PartyId = 0 or PartyId is Null)")
                        If drTemp.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId,Surcharge)" & _
                                                "values('194BA','Winnings from online games',30,26,0,0)"
                            Else
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId,Surcharge)" & _
                                                "values('194BA','Winnings from online games',30,26,0,0)"
                            End If
                            alParameters.Add(strSql)
                        End If
                    End If
                    ' Strictly after 2010, so this check first runs for Fyear 2011.
                    If Fyear > 2010 Then
                        drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Income by way of interest from infrastructure debt' and TaxRate=5 and form = 27 and (PartyId = 0 or PartyId is Null)")
                        If drTemp.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                ' Surcharge is not listed here, so the column default applies. The
                                ' unconditional surcharge reset further down is queued after this
                                ' insert.
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)" & _
                                                "values('194LB','Income by way of interest from infrastructure debt',5,27,0)"

                            Else
                                ' Non-multiuser default rows carry Null rather than 0 in PartyId.
                                ' The Select filters accept either, so both layouts are
                                ' recognised.
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)" & _
                                                "values('194LB','Income by way of interest from infrastructure debt',5,27,Null)"
                            End If
                            alParameters.Add(strSql)
                        End If
                    End If

                    ' Strictly after 2011, so this block first runs for Fyear 2012. It also holds
                    ' the 206CK/206CJ section fixes for bullion and coal.
                    If Fyear > 2011 Then
                        drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Income by way of interest from specified company to a NRI' and TaxRate=5 and form = 27 and (PartyId = 0 or PartyId is Null)")
                        If drTemp.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)" & _
                                                "values('194LC','Income by way of interest from specified company to a NRI',5,27,0)"
                            Else
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)" & _
                                                "values('194LC','Income by way of interest from specified company to a NRI',5,27,Null)"
                            End If
                            alParameters.Add(strSql)
                        End If
                        drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Purchase of Bullion or Jewellery' and TaxRate=1")
                        If drTemp.Length > 0 Then
                            ' The check looks only at default rows, but this UPDATE has no PartyId
                            ' condition. Party-specific rows with the same description and rate
                            ' are re-sectioned too.
                            strSql = "Update sectiondetail set TaxSection = '206CK' where Description='Purchase of Bullion or Jewellery' and TaxRate=1 "
                            alParameters.Add(strSql)

                        End If
                        drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Purchase of Coal,Lignite or Iron Ore' and TaxRate=1")
                        If drTemp.Length > 0 Then
                            strSql = "Update sectiondetail set TaxSection = '206CJ' where Description='Purchase of Coal,Lignite or Iron Ore' and TaxRate=1 "
                            alParameters.Add(strSql)

                        End If
                        If Glb_TDSType = "MULTIUSER" Then
                            strSql = "Select * from sectiondetail where Description='Purchase of Bullion or Jewellery' and TaxRate=1 and form = 28 and PartyId = 0"
                        Else
                            strSql = "Select * from sectiondetail where Description='Purchase of Bullion or Jewellery' and TaxRate=1 and form = 28 and PartyId is Null"
                        End If
                        ' The form is part of the test. A bullion row at rate 1 under a form other
                        ' than 28 does not count, so a form-28 default row is still inserted
                        ' beside it.
                        drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Purchase of Bullion or Jewellery' and TaxRate=1 and form = 28 and (PartyId = 0 or PartyId is Null)")
                        If drTemp.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)" & _
                                                "values('206CK','Purchase of Bullion or Jewellery',1,28,0)"
                            Else
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)" & _
                                                "values('206CK','Purchase of Bullion or Jewellery',1,28,Null)"
                            End If
                            alParameters.Add(strSql)
                        End If
                        If Glb_TDSType = "MULTIUSER" Then
                            strSql = "Select * from sectiondetail where Description='Purchase of Coal,Lignite or Iron Ore' and TaxRate=1 and form = 28 and PartyId = 0"
                        Else
                            strSql = "Select * from sectiondetail where Description='Purchase of Coal,Lignite or Iron Ore' and TaxRate=1 and form = 28 and PartyId is Null"
                        End If
                        ' Same rule as the bullion check: only a form-28 default row at rate 1
                        ' prevents the insert.
                        drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Purchase of Coal,Lignite or Iron Ore' and TaxRate=1 and form = 28 and (PartyId = 0 or PartyId is Null)")
                        If drTemp.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)" & _
                                               "values('206CJ','Purchase of Coal,Lignite or Iron Ore',1,28,0)"
                            Else
                                strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)" & _
                                                "values('206CJ','Purchase of Coal,Lignite or Iron Ore',1,28,Null)"
                            End If
                            alParameters.Add(strSql)
                        End If
                    End If

                End If
            End If
            ' No WHERE clause, so every row's surcharge is zeroed on every run, party rows
            ' included. It sits after the inserts in the queue.
            strSql = "Update sectiondetail set surcharge=0"
            alParameters.Add(strSql)
            strSql = "Select * from sectiondetail where (TaxSection = '194I' and Description='Rent on Machinery(After 31/05/2007)' and (PartyId is null  or partyid=0) )"
            ' Tests the same 2007-dated description that the first machinery check accepted.
            ' Renaming it to 'Rent on Machinery' at rate 2 leaves one canonical spelling.
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("TaxSection = '194I' and Description='Rent on Machinery(After 31/05/2007)' and (PartyId = 0 or PartyId is Null)")
            If drTemp.Length > 0 Then
                strSql = "Update sectiondetail set Description='Rent on Machinery',TaxRate=2 where Description='Rent on Machinery(After 31/05/2007)'"
                alParameters.Add(strSql)
            End If
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Rent to Machinary' and TaxRate=2")
            If drTemp.Length > 0 Then
                strSql = "Update sectiondetail set Description = 'Rent on Machinery' where Description='Rent to Machinary' and TaxRate=2 "
                alParameters.Add(strSql)
            End If
            ' Renames the older land-and-building description. Its rate of 10 is kept by the later
            ' rent update, which only fires for rate-2 rows.
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Rent to Other then Machinary' and TaxRate=10")
            If drTemp.Length > 0 Then
                strSql = "Update sectiondetail set Description = 'Rent on Land and Building' where Description='Rent to Other then Machinary' and TaxRate=10 "
                alParameters.Add(strSql)

            End If
            ' Queued before the rename below. The default 'Rent to other than Individual or HUF'
            ' rows are therefore gone by the time that rename runs, so the rename only touches
            ' party rows with that description.
            strSql = "delete from sectiondetail where Description='Rent to other than Individual or HUF' and (partyid is null or partyid=0)"
            alParameters.Add(strSql)
            ' Same filter as the earlier check. When no old 'Rent to Other then Machinary' row
            ' exists, the individual/HUF descriptions become 'Rent on Land and Building' at 10
            ' instead.
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Rent to Other then Machinary' and TaxRate=10")
            If drTemp.Length = 0 Then
                strSql = "Update sectiondetail set Description='Rent on Land and Building',TaxRate=10 where Description='Rent to Individual or HUF' or Description='Rent to other than Individual or HUF'"
                alParameters.Add(strSql)
            End If
            strSql = "delete from sectiondetail where Description='Payment to Other Contractors' and (partyid is null or partyid=0)"
            alParameters.Add(strSql)
            strSql = "Select * from sectiondetail where Description='Payment to Contractor' and TaxRate=2 "
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Payment in respect of Life Insurance Policy' and TaxSection='194DA' and TaxRate=1")
            ' From 2020 the 194DA life-insurance rate becomes 5. The 2016–2019 branch further down
            ' sets 1, and the two year ranges do not overlap: Fyear 2019 gives 1, 2020 gives 5.
            If Fyear >= 2020 Then
                If drTemp.Length > 0 Then
                    strSql = "Update sectiondetail set TaxRate=5 where Description='Payment in respect of Life Insurance Policy' and TaxSection='194DA'"

                End If
                alParameters.Add(strSql)
            End If

            strSql = "Select * from sectiondetail where Description='Rent on Land and Building' and TaxRate=2 "
            ' Tested against the snapshot taken before any queued change. If any default row still
            ' has rate 2, every 'Rent on Land and Building' row is set to 10.
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Rent on Land and Building' and TaxRate=2")
            If drTemp.Length > 0 Then
                strSql = "Update sectiondetail set TaxRate=10 where Description='Rent on Land and Building'"
                alParameters.Add(strSql)

            End If
            strSql = "Select * from sectiondetail where Description='Winning of Lotteries or Crossword Puzzle' and TaxSection ='194B' "
            ' The DELETE built below has no PartyId condition, so matching party rows are removed
            ' along with the default ones.
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Winning of Lotteries or Crossword Puzzle' and TaxSection ='194B'")
            If drTemp.Length > 0 Then
                If Glb_TDSType = "MULTIUSER" Then
                    strSql = "Delete from sectiondetail where Description='Winning of Lotteries or Crossword Puzzle' and TaxSection ='194B' "

                Else
                    strSql = "Delete * from sectiondetail where Description='Winning of Lotteries or Crossword Puzzle' and TaxSection ='194B' "

                End If
                alParameters.Add(strSql)
            End If

            If Glb_TDSType = "MULTIUSER" Then
                strSql = "Select * from sectiondetail where Description = 'Payment to Transporter' and TaxRate = 0 and TaxSection = '194C' and partyid = 0 "
            Else
                strSql = "Select * from sectiondetail where Description = 'Payment to Transporter' and TaxRate = 0 and TaxSection = '194C' and partyid is null"
            End If
            ' Accepts a null or zero PartyId. A missing transporter row is added at rate 0 with
            ' the PartyId form that suits Glb_TDSType.
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description = 'Payment to Transporter' and TaxRate = 0 and TaxSection = '194C' and (partyid is null or partyid=0)")
            If drTemp.Length = 0 Then
                If Glb_TDSType = "MULTIUSER" Then
                    strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyID)values('194C','Payment to Transporter',0,26,0,0)"
                Else
                    strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyID)values('194C','Payment to Transporter',0,26,0,null)"
                End If
                alParameters.Add(strSql)
            End If
            strSql = "Select * from sectiondetail where Description='Payment to Sub Contractors/ Advertisement Agency' and TaxRate=1 "
            drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Payment to Sub Contractors/ Advertisement Agency' and TaxRate=1")
            ' From 2015 the sub-contractor/advertisement description is folded into 'Payment to
            ' Contractor/Sub Contractor', limited to section 194C rows.
            If Fyear >= 2015 Then
                If drTemp.Length > 0 Then
                    strSql = "Update sectiondetail set Description='Payment to Contractor/Sub Contractor',TaxRate=1 where TaxSection='194C' and Description = 'Payment to Sub Contractors/ Advertisement Agency'"
                    alParameters.Add(strSql)
                End If
            End If
            If Glb_TDSType = "MULTIUSER" Then
                ' Multiuser tables are de-duplicated. For example, three default form-26 194C
                ' contractor rows cause all three to be deleted and one re-inserted at rate 2. The
                ' count uses the snapshot, so a row renamed just above in this batch is not
                ' counted until a later run.
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("form = '26' and partyid = '0' and Taxsection = '194C' and Description = 'Payment to Contractor/Sub Contractor'")
                If drTemp.Length > 1 Then
                    alParameters.Add("delete from sectiondetail where form = '26' and partyid = '0' and Taxsection = '194C' and Description = 'Payment to Contractor/Sub Contractor'")
                    alParameters.Add("insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyID)values('194C','Payment to Contractor/Sub Contractor',2,26,0,0)")
                End If
            End If
            ' From 2016 the commission rate becomes 5. The update applies to every row with that
            ' description, not just default rows.
            If Fyear >= 2016 Then
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Commission'")
                If drTemp.Length > 0 Then
                    strSql = "Update sectiondetail set TaxRate=5 where Description='Commission'"
                    alParameters.Add(strSql)
                End If

            End If
            If Fyear >= 2016 Then
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Payment For National Saving Scheme'")
                If drTemp.Length > 0 Then
                    strSql = "Update sectiondetail set TaxRate=10 where Description='Payment For National Saving Scheme'"
                    alParameters.Add(strSql)
                End If
            End If
            If Fyear >= 2016 Then
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Commission on Sale of Lottery Ticket'")
                If drTemp.Length > 0 Then
                    strSql = "Update sectiondetail set TaxRate=5 where Description='Commission on Sale of Lottery Ticket'"
                    alParameters.Add(strSql)
                End If

            End If


            ' Only for 2016 through 2019. From 2020 the 194DA rate is set to 5 earlier in the
            ' batch instead.
            If Fyear >= 2016 AndAlso Fyear < 2020 Then
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Payment in respect of Life Insurance Policy'")
                If drTemp.Length > 0 Then
                    strSql = "Update sectiondetail set TaxRate=1 where Description='Payment in respect of Life Insurance Policy'"
                    alParameters.Add(strSql)
                End If
            End If

            ' From 2012 the non-resident sportsman rate becomes 20, again for all rows with that
            ' description.
            If Fyear >= 2012 Then
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description='Non Resident Sportsman or Sport Association'")
                If drTemp.Length > 0 Then
                    strSql = "Update sectiondetail set TaxRate=20 where Description='Non Resident Sportsman or Sport Association'"
                    alParameters.Add(strSql)
                End If

            End If
            ' The executor is called only when something was queued. Its result is stored in
            ' issuceed and not examined here.
            If alParameters.Count > 0 Then
                issuceed = ExecuteNonQueryTDS_MultipleNew(alParameters, Fyear, DatabaseComp)
            End If
        Catch ex As Exception
            ' The exception is only logged. Nothing queued in this pass is sent if the failure
            ' comes before the execute call. The second pass still runs.
            CreateLog("Exception= " & ex.Message, "Module1", "updatesectiondetail2010New")
        End Try
        Try
            strSql = "Select * from SectionDetail Where  partyid is null  or partyid =0"
            ' Re-reads the table so this pass sees whatever the first batch committed, for example
            ' the renamed contractor descriptions.
            dsTemp = GetDataset_Multiuser(strSql, "SectionDetail", DatabaseComp)
            ' A fresh list keeps the first batch's statements from being sent a second time.
            alParameters = New ArrayList

            ' From 2020 the 194C descriptions are split into the transporter and the general
            ' contractor wording.
            If Fyear >= 2020 Then
                'change Description
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description = 'Payment to Contractor/Sub Contractor' and TaxSection = '194C'")
                If drTemp.Length > 0 Then
                    ' The check requires section 194C, but the UPDATE matches on description
                    ' alone.
                    strSql = "Update sectiondetail set Description='Payment to Contractor/Sub Contractor (including other Transporters)' where Description='Payment to Contractor/Sub Contractor'"
                    alParameters.Add(strSql)
                End If
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description = 'Payment to Sub Contractors/ Advertisement Agency' and TaxSection = '194C'")
                If drTemp.Length > 0 Then
                    ' Maps the older description straight to the 2020 wording, for rows the
                    ' first-pass rename did not reach.
                    strSql = "Update sectiondetail set Description='Payment to Contractor/Sub Contractor (including other Transporters)' where Description='Payment to Sub Contractors/ Advertisement Agency'"
                    alParameters.Add(strSql)
                End If
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("Description = 'Payment to Transporter' and TaxSection = '194C'")
                If drTemp.Length > 0 Then
                    ' The new description has two spaces before "having". The de-duplication
                    ' filters and statements below repeat it exactly, so changing the spacing in
                    ' one place would stop them matching.
                    strSql = "Update sectiondetail set Description='Payment to Transporter  having upto 10 trucks(Sec 44AE applicable)' where Description='Payment to Transporter'"
                    alParameters.Add(strSql)
                End If
                If Glb_TDSType = "MULTIUSER" Then
                    ' Counts rows in this pass's snapshot, read before the renames queued above.
                    ' Rows renamed in this batch are only de-duplicated on a later run.
                    drTemp = dsTemp.Tables.Item("sectiondetail").Select("form = '26' and partyid = '0' and Taxsection = '194C' and Description ='Payment to Transporter  having upto 10 trucks(Sec 44AE applicable)'")
                    If drTemp.Length > 1 Then
                        alParameters.Add("delete from sectiondetail where form = '26' and partyid = '0' and Taxsection = '194C' and Description = 'Payment to Transporter  having upto 10 trucks(Sec 44AE applicable)'")
                        alParameters.Add("insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyID)values('194C','Payment to Transporter  having upto 10 trucks(Sec 44AE applicable)',2,26,0,0)")
                    End If
                    drTemp = dsTemp.Tables.Item("sectiondetail").Select("form = '26' and partyid = '0' and Taxsection = '194C' and Description ='Payment to Contractor/Sub Contractor (including other Transporters)'")
                    If drTemp.Length > 1 Then
                        ' Deleting every matching default row and inserting one at rate 2 leaves
                        ' exactly one; for example, two rows become one.
                        alParameters.Add("delete from sectiondetail where form = '26' and partyid = '0' and Taxsection = '194C' and Description = 'Payment to Contractor/Sub Contractor (including other Transporters)'")
                        alParameters.Add("insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyID)values('194C','Payment to Contractor/Sub Contractor (including other Transporters)',2,26,0,0)")
                    End If
                End If
                ' Any default row in section 196D(1A) prevents the insert, whatever its
                ' description or rate.
                drTemp = dsTemp.Tables.Item("sectiondetail").Select("TaxSection = '196D(1A)'")
                If drTemp.Length = 0 Then
                    If Glb_TDSType = "MULTIUSER" Then
                        ' Added under form 27 at rate 10 with Surcharge 0, and PartyId 0 for
                        ' multiuser.
                        strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) " & _
                                        "values('196D(1A)','Income from specified fund Other than interest',10,27,0,0)"
                    Else
                        strSql = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) " & _
                                        "values('196D(1A)','Income from specified fund Other than interest',10,27,0,NULL)"

                    End If
                    alParameters.Add(strSql)
                End If

            End If
            If alParameters.Count > 0 Then
                ' Sends the second batch separately. A failure here does not undo what the first
                ' batch already did.
                issuceed = ExecuteNonQueryTDS_MultipleNew(alParameters, Fyear, DatabaseComp)
            End If

        Catch ex As Exception

            ' Logs with the same text and method name as the first pass, so the log entry alone
            ' does not show which pass failed.
            CreateLog("Exception= " & ex.Message, "Module1", "updatesectiondetail2010New")
        End Try
    End Sub
End Module
