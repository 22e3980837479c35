' Brings one financial year's TDS master data up to date. It reads a snapshot of the company
' database (the default SectionDetail rows, the individual heads and the issue dates) and of the
' StateCode and bank-state lists in Database_Main. It compares that snapshot with fixed
' expectations gated by Fyear. Each needed change is only queued as an SQL string: company changes
' go into the shared AL list and main-database changes into AlTdsNew. At the end AlTdsNew runs
' against Database_Main first and AL against DatabaseComp second. Glb_TDSType chooses between two
' SQL dialects throughout.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.ServiceProcess
Imports WebControl
Imports WebControlCS

Partial Module Module1

    ''' <summary>
    ''' Fyear is compared as a plain year number, so 2015 passes every "&gt;= 2015" gate and all
    ''' lower gates. DatabaseComp is used twice: for the initial read and for the final write of AL.
    ''' The method reads and writes module-level state declared elsewhere: AL, issuceed, Glb_TDSType
    ''' and Database_Main. It returns nothing, so callers learn the outcome only through issuceed or
    ''' the log written in the Catch.
    ''' </summary>
    Private Sub UpdateSectionsNew(Fyear As Integer, DatabaseComp As String)
        Try
            Dim ds As New DataSet
            Dim AlTdsNew As New ArrayList
            ' Reused by every lookup below. Each Select replaces it, so it always holds only the
            ' result of the most recent check.
            Dim dsRows() As DataRow
            ' The keys are the names later used to read each result back, e.g.
            ' ds.Tables("sectiondetail") and ds.Tables("issuedate"). Renaming a key here means
            ' changing every lookup that uses it.
            Dim TableCollection As New Dictionary(Of String, String)
            ' AL is not declared in this method, so it is state shared with the rest of the
            ' module. Replacing it here discards anything left in it, so the batch run at the end
            ' holds only statements queued by this call.
            AL = New ArrayList
            AlTdsNew = New ArrayList
            Dim strQuery As String
            ' The snapshot holds only default rows, those with no party or party 0. A row with
            ' PartyId 15 never reaches ds. Every check below therefore decides from default rows
            ' only, even the checks that name no PartyId condition, while the queued SQL may still
            ' touch party rows.
            strQuery = "Select * from SectionDetail Where  partyid is null  or partyid =0"
            TableCollection.Add("sectiondetail", strQuery)
            TableCollection.Add("individual", "Select * from individual")
            TableCollection.Add("issuedate", "select TDSDate from TDSIssueDate")
            ' The two branches differ only in the string-length function: length() for MULTIUSER
            ' and len() for the other dialect. Each must match the SQL understood by the database
            ' the batch reader connects to.
            If Fyear < 2010 Then
                If Glb_TDSType = "MULTIUSER" Then
                    TableCollection.Add("tdsissuedate", "select TDSDate from  tdsissuedate where Quarter is null or length(Quarter) <= 0")
                Else
                    TableCollection.Add("tdsissuedate", "select TDSDate from  tdsissuedate where Quarter is null or len(Quarter) <= 0")
                End If
            End If
            ds = GetDataSetALL(TableCollection, Fyear, DatabaseComp)

            ' StateCode lives in Database_Main, not in the company database. Changes to it are
            ' therefore queued in AlTdsNew and executed against Database_Main.
            Dim ds2 As DataSet = GetDataset_Multiuser("Select * from StateCode", "StateCode", Database_Main)
            If ds2 IsNot Nothing AndAlso ds2.Tables.Count > 0 AndAlso ds2.Tables("StateCode").Rows.Count > 0 Then
                ' Copy is required because a DataTable can belong to only one DataSet. Adding the
                ' table still owned by ds2 would throw, and ds2 is reassigned on the next line
                ' anyway.
                ds.Tables.Add(ds2.Tables("StateCode").Copy)
            End If
            ' DISTINCT means each bank state appears once. The checks below only test existence,
            ' so one matching row is enough to queue a rename of every bank with that state.
            ds2 = GetDataset_Multiuser("SELECT distinct BankState FROM banknames", "banknames", Database_Main)
            If ds2 IsNot Nothing AndAlso ds2.Tables.Count > 0 AndAlso ds2.Tables("banknames").Rows.Count > 0 Then
                ds.Tables.Add(ds2.Tables("banknames").Copy)
            End If
            If ds IsNot Nothing Then
                If ds.Tables("sectiondetail") IsNot Nothing Then
                    'Formn 26
                    If Fyear >= 2010 Then
                        ' The Select sees both PartyId forms because the snapshot was filtered
                        ' that way. The queued delete is dialect-specific: MULTIUSER removes the
                        ' PartyId 0 row and the other dialect the PartyId NULL row.
                        dsRows = ds.Tables("sectiondetail").Select("Description='Rent on Machinery' and TaxRate=2 and form = 26 and (partyid is null or partyid=0)")
                        If dsRows.Length > 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "delete from sectiondetail where Description='Rent on Machinery' and TaxRate=2 and form = 26 and PartyId = 0"
                            Else
                                strQuery = "delete * from sectiondetail where Description='Rent on Machinery' and TaxRate=2 and form = 26 and PartyId is Null"
                            End If
                            ' The delete is queued only when the snapshot still has the row. A
                            ' second run after it succeeds adds nothing here.
                            AL.Add(strQuery)
                        End If
                        ' Applies to default rows only. The call-centre and technical-services 194J
                        ' rows are excluded so they keep the 2% rate they are inserted with below.
                        strQuery = "Update sectiondetail set TaxRate=10 where (TaxSection = '194H' or TaxSection = '194J') and form = 26 and Description <> 'Business of operation of call centre' and Description <> 'Fees for Technical Services(not being a Professional Service)' and Description <> 'Fees for Technical Services(not being a Professional Service)/Business of operation of call centre'  and (PartyId is null  or partyid=0)"
                        ' This update is queued for every Fyear from 2010 with no snapshot check.
                        ' It runs on every call and simply rewrites the same rate.
                        AL.Add(strQuery)
                        ' Unlike the default-row update above, these two target party rows, chosen
                        ' through mstparty.status. No description is excluded here, so a party's
                        ' call-centre 194J row is also set to 10. Worked example: a party with
                        ' status '4' gets TaxRate 10 and Surcharge 0; one with status '1' gets
                        ' TaxRate 10 and Surcharge 10.
                        strQuery = "Update sectiondetail set TaxRate=10, Surcharge=0 where (TaxSection = '194H' or TaxSection = '194J') and form = 26  and partyid in  (select id from  mstparty where status  in ( '0', '2' , '4','7'))"
                        AL.Add(strQuery)
                        ' The status lists in this statement and the one above must stay exact
                        ' complements. A status present in neither list would leave that party's
                        ' rows untouched, and one present in both would receive both updates in
                        ' queue order.
                        strQuery = "Update sectiondetail set TaxRate=10, Surcharge=10 where (TaxSection = '194H' or TaxSection = '194J') and form = 26 and partyid in  (select id from  mstparty where status not in ( '0', '2' , '4','7'))"
                        AL.Add(strQuery)
                    End If

                    'FY 2012
                    If Fyear >= 2012 Then
                        ' Each block from here on follows the same pattern: look for the default
                        ' row in the snapshot and queue an insert only if it is absent. This keeps
                        ' repeated runs from adding duplicates. The checks read the snapshot, not
                        ' AL, so two blocks that test the same row would both queue it.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LD' and form = 27 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                ' MULTIUSER marks a default row with PartyId 0 and the other
                                ' dialect with NULL. The lookups accept either value, so a row
                                ' written by either branch counts as present on the next run.
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)values('194LD','Interest on Bonds/Government Securities',5,27,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)values('194LD','Interest on Bonds/Government Securities',5,27,Null)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    'FY 2013
                    If Fyear >= 2013 Then
                        ' The check includes form 26, so a default 194IA row stored under another
                        ' form does not count and the form-26 row is still queued.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194IA' and form = 26 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194IA','TDS on sale of Immovable property',1,0,26,0)"
                            Else
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194IA','TDS on sale of Immovable property',1,0,26,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    'FY 2014
                    If Fyear >= 2014 Then
                        ' This lookup has no form condition. Any default 194DA row, whatever its
                        ' form, suppresses the form-26 insert.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194DA' and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)values('194DA','Payment in respect of Life Insurance Policy',2,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,PartyId)values('194DA','Payment in respect of Life Insurance Policy',2,26,Null)"
                            End If
                            AL.Add(strQuery)
                        End If

                        ' This lookup also ignores form. If either the form-26 or the form-27 row
                        ' exists, neither is queued, so a database holding only one of the pair is
                        ' left that way.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBA' and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                ' Rates differ by form: 10 for form 26 and 5 for form 27. The
                                ' first statement is added inside the branch; the second is added
                                ' by the shared AL.Add after End If.
                                strQuery &= " values ( '194LBA','Payment by business trust to its unit holder',10,0,26,0)"
                                AL.Add(strQuery)
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA','Payment by business trust to its unit holder',5,0,27,0)"
                            Else
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA','Payment by business trust to its unit holder',10,0,26,NULL)"
                                AL.Add(strQuery)
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA','Payment by business trust to its unit holder',5,0,27,NULL)"
                            End If
                            ' This Add belongs to both dialect branches. It queues whichever
                            ' form-27 statement the branch just built, so each branch yields
                            ' exactly two inserts.
                            AL.Add(strQuery)

                        End If
                    End If

                    'FY 2020
                    If Fyear >= 2020 Then
                        ' From 2020 the (a) and (b) variants are checked per form, so each of the
                        ' four rows is added independently. A database holding only some of them
                        ' receives just the missing ones.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBA(a)' and form=26 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(a)','Payment of Interest by Business trust to unit holder',10,0,26,0)"
                            Else
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(a)','Payment of Interest by Business trust to unit holder',10,0,26,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBA(b)' and form=26 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(b)','Payment of Dividend by business trust',10,0,26,0)"
                            Else
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(b)','Payment of Dividend by business trust',10,0,26,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        ' In form 27, interest under (a) is seeded at 5 while dividend under (b),
                        ' below, is seeded at 10. In form 26 both are 10.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBA(a)' and form=27 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(a)','Payment of Interest by Business trust to unit holder',5,0,27,0)"
                            Else
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(a)','Payment of Interest by Business trust to unit holder',5,0,27,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBA(b)' and form=27 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(b)','Payment of Dividend by business trust',10,0,27,0)"
                            Else
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(b)','Payment of Dividend by business trust',10,0,27,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        ' Only a form-27 row exists for (c), seeded at 30 with no surcharge. No
                        ' form-26 counterpart is checked or inserted anywhere.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBA(c)' and form=27 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(c)','Income from real estate investment trust',30,0,27,0)"
                            Else
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBA(c)','Income from real estate investment trust',30,0,27,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If


                    End If

                    'FY 2015
                    If Fyear >= 2015 Then
                        ' 192A is checked separately for forms 26 and 27, each seeded at 10 with
                        ' surcharge 0. Either row can be restored alone.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '192A' and form = 26 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('192A','PF Withdrawal before 5 years',10,26,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('192A','PF Withdrawal before 5 years',10,26,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '192A' and form = 27 and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('192A','PF Withdrawal before 5 years',10,27,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('192A','PF Withdrawal before 5 years',10,27,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        ' As with 194LBA, the lookup ignores form and the second insert is queued
                        ' by the shared AL.Add after the branch. One existing default 194LBB row
                        ' of either form blocks both inserts.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBB' and (PartyId is null  or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBB','Income from Units of Investment Fund',10,0,26,0)"
                                AL.Add(strQuery)
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBB','Income from Units of Investment Fund',10,0,27,0)"
                            Else
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBB','Income from Units of Investment Fund',10,0,26,NULL)"
                                AL.Add(strQuery)
                                strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                                strQuery &= " values ( '194LBB','Income from Units of Investment Fund',10,0,27,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        ' Matched on description and section with no form condition. The row is
                        ' inserted with form 27 at 10, and a default copy under any other form
                        ' also counts as present.
                        dsRows = ds.Tables("sectiondetail").Select("Description = 'Royalty and FTS payments made to non-residents u/s 115A' and TaxSection = '195' and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('195','Royalty and FTS payments made to non-residents u/s 115A',10,27,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('195','Royalty and FTS payments made to non-residents u/s 115A',10,27,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    'For 27EQ
                    If Fyear >= 2023 Then
                        ' These checks sit under Fyear >= 2023 even though they appear between the
                        ' 2015 and 2016 blocks. They are independent inserts, so their position in
                        ' AL does not change the result. Each 206C or 194LC row is matched on its
                        ' full description, so rows sharing a section are tracked separately.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and Description ='Foreign Remittance under LRS for Medical treatment/ other education' and form = 28 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('206C','Foreign Remittance under LRS for Medical treatment/ other education',5,28,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('206C','Foreign Remittance under LRS for Medical treatment/ other education',5,28,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        ' Three 194LC rows share section and form and differ only by description
                        ' and rate. Seeded rates: 5 for clause (i)/(ia), 4 for (ib) and 9 for
                        ' (ic). The exact description text is the only key, so editing it in the
                        ' database makes the next run insert a fresh row.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LC' and Description ='Income under clause (i) and (ia) of sub-section (2) of section 194LC' and form = 27 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LC','Income under clause (i) and (ia) of sub-section (2) of section 194LC',5,27,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LC','Income under clause (i) and (ia) of sub-section (2) of section 194LC',5,27,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LC' and Description ='Income under clause (ib) of sub-section (2) of section 194LC' and form = 27 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LC','Income under clause (ib) of sub-section (2) of section 194LC',4,27,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LC','Income under clause (ib) of sub-section (2) of section 194LC',4,27,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LC' and Description ='Income under clause (ic) of sub-section (2) of section 194LC' and form = 27 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LC','Income under clause (ic) of sub-section (2) of section 194LC',9,27,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LC','Income under clause (ic) of sub-section (2) of section 194LC',9,27,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    'FY 2016
                    If Fyear >= 2016 Then
                        ' 194LBC is seeded at 30 for both forms, each checked separately so that
                        ' either one can be restored alone.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBC' and form =26 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LBC','Income in respect of investment in securitization trust',30,26,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LBC','Income in respect of investment in securitization trust',30,26,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LBC' and form = 27 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LBC','Income in respect of investment in securitization trust',30,27,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('194LBC','Income in respect of investment in securitization trust',30,27,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and Description ='Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)' and form = 28 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('206C','Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)',1,28,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('206C','Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)',1,28,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and Description ='Sale of other goods for which cash received exceeds 2 lacs' and form = 28 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('206C','Sale of other goods for which cash received exceeds 2 lacs',1,28,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('206C','Sale of other goods for which cash received exceeds 2 lacs',1,28,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and Description ='Services (TDS not deducted) for which cash received exceeds 2 lacs' and form = 28 and (partyid is null or partyid=0)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('206C','Services (TDS not deducted) for which cash received exceeds 2 lacs',1,28,0,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('206C','Services (TDS not deducted) for which cash received exceeds 2 lacs',1,28,0,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    'FY 2017
                    If Fyear >= 2017 Then
                        ' The lookup accepts PartyId 0 or NULL, but the insert leaves PartyId out
                        ' of its column list. The stored value is therefore whatever the column
                        ' default is in the target database.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194IC' and form =26 and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                ' Both dialect branches queue the same statement, because no
                                ' PartyId literal is written. The same holds for the 194J, 194N,
                                ' 194O and 194K inserts further down.
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194IC','Payment under specified agreement',10,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194IC','Payment under specified agreement',10,26,0)"
                            End If
                            AL.Add(strQuery)
                        End If

                        If Fyear < 2023 Then
                            dsRows = ds.Tables("sectiondetail").Select("Description = 'Business of operation of call centre' and TaxSection = '194J' and (PartyId = 0 or PartyId is Null)")
                            If dsRows.Length = 0 Then
                                If Glb_TDSType = "MULTIUSER" Then
                                    strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194J','Business of operation of call centre',2,26,0)"
                                Else
                                    strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194J','Business of operation of call centre',2,26,0)"
                                End If
                                AL.Add(strQuery)
                            End If
                        End If
                    End If

                    'FY 2019
                    If Fyear >= 2019 Then
                        ' TaxRate is part of this lookup. A default row with this description
                        ' whose rate was edited away from 2 no longer matches, and another row at
                        ' 2 is queued beside it.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194N' and form =26 and Description='Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19' and TaxRate=2  and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19',2,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19',2,26,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    ' Forms 26 and 27 each get their own gate and check, so either 194N row can be
                    ' restored independently.
                    If Fyear >= 2019 Then
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194N' and form =27 and Description='Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19' and TaxRate=2  and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19',2,27,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19',2,27,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    'FY 2020
                    If Fyear >= 2020 Then
                        ' Lookup and insert must carry the identical description, including the
                        ' dash character. A description that differs in any character is treated
                        ' as absent, and the row is queued again on every run.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194N' and form =26 and Description='Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20' and TaxRate=2  and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20',2,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20',2,26,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear >= 2020 Then
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194N' and form =27 and Description='Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20' and TaxRate=2 and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20',2,27,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20',2,27,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear >= 2020 Then
                        ' The above-1-cr non-filer rows are matched and seeded at 5, against 2 for
                        ' the two other 194N descriptions. Each description and rate pair is
                        ' tracked on its own.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194N' and form =26 and Description='Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20' and TaxRate=5  and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20',5,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20',5,26,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear >= 2020 Then
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194N' and form =27 and Description='Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20' and TaxRate=5 and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20',5,27,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194N','Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20',5,27,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear >= 2020 Then
                        ' Rate 1 is part of the lookup, as in the 194N checks, so a default 194O
                        ' row with another rate leads to a second insert.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194O' and form =26 and Description='Payment by E-commerce operator to e-commerce participant' and TaxRate=1 and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194O','Payment by E-commerce operator to e-commerce participant',1,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194O','Payment by E-commerce operator to e-commerce participant',1,26,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    ' Valid for Fyear 2020 to 2022 only. Worked example: Fyear 2021 seeds this row
                    ' and the separate call-centre row, while Fyear 2023 seeds neither and relies
                    ' on the combined row below.
                    If Fyear < 2023 AndAlso Fyear >= 2020 Then
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194J' and form =26 and Description='Fees for Technical Services(not being a Professional Service)' and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194J','Fees for Technical Services(not being a Professional Service)',2,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194J','Fees for Technical Services(not being a Professional Service)',2,26,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear >= 2023 Then
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194J' and form =26 and Description='Fees for Technical Services(not being a Professional Service)/Business of operation of call centre' and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194J','Fees for Technical Services(not being a Professional Service)/Business of operation of call centre',2,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194J','Fees for Technical Services(not being a Professional Service)/Business of operation of call centre',2,26,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear >= 2020 Then
                        ' Only section, form and party are matched, so any default 194K form-26
                        ' row blocks the insert whatever its description.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194K' and form =26 and (PartyId = 0 or PartyId is Null)")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194K','Income from mutual fund units',10,26,0)"
                            Else
                                strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge) values('194K','Income from mutual fund units',10,26,0)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    ' The rename applies to every 194H row, default or party, but only when a
                    ' default row still reads 'Commission ( After 31/05/2002 )'.
                    dsRows = ds.Tables("sectiondetail").Select("Description ='Commission ( After 31/05/2002 )'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update sectiondetail set Description ='Commission' where TaxSection ='194H'"
                        AL.Add(strQuery)
                    End If

                    dsRows = ds.Tables("sectiondetail").Select("TaxSection = '196D' and (PartyId = 0 or PartyId is Null) ")
                    If dsRows.Length = 0 Then
                        If Glb_TDSType = "MULTIUSER" Then
                            strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('196D','Income of FIIs from Securities',20,27,0,0)"
                        Else
                            strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('196D','Income of FIIs from Securities',20,27,0,NULL)"
                        End If
                        AL.Add(strQuery)
                    End If

                    dsRows = ds.Tables("sectiondetail").Select("TaxSection = '196C' and (PartyId = 0 or PartyId is Null) ")
                    If dsRows.Length = 0 Then
                        If Glb_TDSType = "MULTIUSER" Then
                            strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('196C','Income from Foreign currency bonds or GDR',10,27,0,0)"
                        Else
                            strQuery = "insert into sectiondetail(TaxSection,Description,TaxRate,form,Surcharge,PartyId) values('196C','Income from Foreign currency bonds or GDR',10,27,0,NULL)"
                        End If
                        AL.Add(strQuery)
                    End If

                    ' The delete is queued only for MULTIUSER; the other dialect queues nothing
                    ' for 194LLA. The statement has no PartyId condition, so it removes party rows
                    ' too.
                    dsRows = ds.Tables("sectiondetail").Select("TaxSection ='194LLA'")
                    If dsRows.Length > 0 Then
                        If Glb_TDSType = "MULTIUSER" Then
                            strQuery = "delete from sectiondetail where TaxSection ='194LLA'"
                            AL.Add(strQuery)
                        End If
                    End If

                    ' Like the 194LLA delete, this one has no PartyId condition and removes party
                    ' rows as well. The dialects differ only in the DELETE syntax.
                    dsRows = ds.Tables("sectiondetail").Select("Description='Winning of Lotteries or Crossword Puzzle' and TaxSection ='194B'")
                    If dsRows.Length > 0 Then
                        If Glb_TDSType = "MULTIUSER" Then
                            strQuery = "Delete from sectiondetail where Description='Winning of Lotteries or Crossword Puzzle' and TaxSection ='194B' "
                            AL.Add(strQuery)
                        Else
                            strQuery = "Delete * from sectiondetail where Description='Winning of Lotteries or Crossword Puzzle' and TaxSection ='194B' "
                            AL.Add(strQuery)
                        End If
                    End If

                    ' This insert uses NULL for PartyId in both dialects; no MULTIUSER branch is
                    ' written here.
                    dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194LA' and (PartyId = 0 or PartyId is Null) ")
                    If dsRows.Length = 0 Then
                        strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                        strQuery &= " values ( '194LA','Payment of Compensation for Immovable Property',10,0,26,NULL)"
                        AL.Add(strQuery)
                    End If

                    ' The test is for any default 206C row. Only a database with none receives the
                    ' nine seed rows; any existing default 206C row switches to the Scrap rate
                    ' update in the Else branch instead.
                    dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and (PartyId = 0 or PartyId is Null)")
                    If dsRows.Length = 0 Then
                        If Glb_TDSType = "MULTIUSER" Then
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Alcoholic liquor for human consumption',1,0,28,0)"
                            AL.Add(strQuery)

                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            ' Fractional rates such as 2.5, and later 0.5 and 0.1, are written as
                            ' numeric literals. The TaxRate column must accept decimals for them
                            ' to be stored as given.
                            strQuery &= " values ( '206C','Timber obtained under a forest lease',2.5,0,28,0)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Timber obtained under any mode other than forest lease',2.5,0,28,0)"
                            AL.Add(strQuery)

                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Any other forest product not being timber or tendu leave',2.5,0,28,0)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Scrap',1,0,28,0)"
                            AL.Add(strQuery)

                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Parking Lot',2,0,28,0)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Toll Plaza',2,0,28,0)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Mining and Quarrying',2,0,28,0)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Tendu leaves',5,0,28,0)"
                            AL.Add(strQuery)
                        Else
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Alcoholic liquor for human consumption',1,0,28,NULL)"
                            AL.Add(strQuery)

                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Timber obtained under a forest lease',2.5,0,28,NULL)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Timber obtained under any mode other than forest lease',2.5,0,28,NULL)"
                            AL.Add(strQuery)

                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Any other forest product not being timber or tendu leave',2.5,0,28,NULL)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Scrap',1,0,28,NULL)"
                            AL.Add(strQuery)

                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Parking Lot',2,0,28,NULL)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Toll Plaza',2,0,28,NULL)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Mining and Quarrying',2,0,28,NULL)"
                            AL.Add(strQuery)
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            strQuery &= " values ( '206C','Tendu leaves',5,0,28,NULL)"
                            AL.Add(strQuery)
                        End If
                    Else
                        ' Touches only rows whose PartyId is NULL or 0.
                        AL.Add("update sectiondetail set Taxrate = 1 where Description = 'Scrap' and (PartyId is NULL or PartyId = 0)")
                    End If

                    If Fyear >= 2020 Then
                        ' Looked up by exact description, old or renamed, so a row already renamed
                        ' by the update below still counts as present.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and (PartyId = 0 or PartyId is Null) and Description in ('Payment for Overseas Tour Package','Foreign Remittance under LRS for Overseas Tour package')")
                        ' The old description is always inserted. For Fyear 2022 and later, the
                        ' update queued after it renames that new row in the same batch, so the
                        ' table ends with the newer text.
                        If dsRows.Length = 0 Then
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery &= " values ( '206C','Payment for Overseas Tour Package',5,0,28,0)"
                            Else
                                strQuery &= " values ( '206C','Payment for Overseas Tour Package',5,0,28,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        If Fyear >= 2022 Then
                            ' This is queued on every run for Fyear 2022 and later, whether or not
                            ' any row still has the old text. It has no section or PartyId filter,
                            ' so party rows are renamed as well.
                            strQuery = "update SectionDetail set Description='Foreign Remittance under LRS for Overseas Tour package' where Description='Payment for Overseas Tour Package' "
                            AL.Add(strQuery)
                        End If

                        ' Each LRS and sale-of-goods row is matched by its exact description, so
                        ' adding one does not depend on the others. Seeded rates: 0.5 for
                        ' loan-funded education, 5 for other cases.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and (PartyId = 0 or PartyId is Null)  and Description='Foreign Remittance under LRS for education through Loan from FI'")
                        If dsRows.Length = 0 Then
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery &= " values ( '206C','Foreign Remittance under LRS for education through Loan from FI',0.5,0,28,0)"
                            Else
                                strQuery &= " values ( '206C','Foreign Remittance under LRS for education through Loan from FI',0.5,0,28,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and (PartyId = 0 or PartyId is Null)  and Description='Foreign Remittance under LRS in other cases'")
                        If dsRows.Length = 0 Then
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery &= " values ( '206C','Foreign Remittance under LRS in other cases',5,0,28,0)"
                            Else
                                strQuery &= " values ( '206C','Foreign Remittance under LRS in other cases',5,0,28,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If

                        ' The description carries a double space before "by". The lookup and
                        ' insert must keep it identical, or every run queues another copy.
                        dsRows = ds.Tables("sectiondetail").Select("TaxSection = '206C' and (PartyId = 0 or PartyId is Null)  and Description='Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year'")
                        If dsRows.Length = 0 Then
                            strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery &= " values ( '206C','Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year',0.1,0,28,0)"
                            Else
                                strQuery &= " values ( '206C','Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year',0.1,0,28,NULL)"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If
                End If
            End If

            'FY2021
            If Fyear >= 2021 Then
                ' This is a form-26 row at 0.1 with the same double-spaced description style as
                ' the 206C sale-of-goods row above, so the text must again match exactly.
                dsRows = ds.Tables("sectiondetail").Select("TaxSection = '194Q' and (PartyId = 0 or PartyId is Null)  and Description='Receipt on Purchase of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year'")
                If dsRows.Length = 0 Then
                    strQuery = "Insert into SectionDetail (TaxSection,Description,TaxRate,Surcharge,form,PartyId ) "
                    If Glb_TDSType = "MULTIUSER" Then
                        strQuery &= " values ( '194Q','Receipt on Purchase of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year',0.1,0,26,0)"
                    Else
                        strQuery &= " values ( '194Q','Receipt on Purchase of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year',0.1,0,26,NULL)"
                    End If
                    AL.Add(strQuery)
                End If
            End If
            If ds IsNot Nothing Then
                ' The individual blocks only repair or set heads by fixed ID. IDs are compared as
                ' strings ('187'), matching how the statements quote them.
                If ds.Tables("individual") IsNot Nothing Then
                    If Fyear >= 2012 Then
                        ' The leading spaces are part of HeadName and must match exactly. If the
                        ' snapshot already holds this ID with this exact text, nothing is queued;
                        ' otherwise the update renames the head and sets chkState on.
                        dsRows = ds.Tables("individual").Select("ID ='187' and HeadName ='          Deduction Under Section 80EE'")
                        If dsRows.Length = 0 Then
                            ' chkState is written as 1 for MULTIUSER and True for the other
                            ' dialect. Both mean the same flag in their respective databases.
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80EE',chkState = 1 where ID ='187'"
                            Else
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80EE',chkState = True where ID ='187'"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    ' Strictly greater than 2012, unlike the >= 2012 gate above. Fyear 2012
                    ' therefore sets ID 187 but not ID 196.
                    If Fyear > 2012 Then
                        dsRows = ds.Tables("individual").Select("ID ='196' and HeadName ='          Deduction Under Section 80CCD (Employer Contribution)'")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80CCD (Employer Contribution)',chkState = 1 where ID ='196'"
                            Else
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80CCD (Employer Contribution)',chkState = True where ID ='196'"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear >= 2014 Then
                        dsRows = ds.Tables("individual").Select("ID ='182' and HeadName ='          Deduction Under Section 80CCD(1B) (Additional Employee Contribution)'")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80CCD(1B) (Additional Employee Contribution)',chkState = 1 where ID ='182'"
                            Else
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80CCD(1B) (Additional Employee Contribution)',chkState = True where ID ='182'"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    ' This gate starts at 2009, the lowest in the method, so almost every year
                    ' re-checks ID 204.
                    If Fyear >= 2009 Then
                        dsRows = ds.Tables("individual").Select("ID ='204' and HeadName ='          Deduction Under Section 80CCD (Employee Contribution)'")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80CCD (Employee Contribution)',chkState = 1 where ID ='204'"
                            Else
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80CCD (Employee Contribution)',chkState = True where ID ='204'"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear > 2012 Then
                        ' This HeadName has no leading spaces, unlike the deduction heads. Adding
                        ' spaces to either the lookup or the update would make the check fail on
                        ' every run.
                        dsRows = ds.Tables("individual").Select("ID ='607' and HeadName ='Taxable Salary from Previous Employer(S)'")
                        If dsRows.Length = 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Update individual set HeadName ='Taxable Salary from Previous Employer(S)',chkState = 1 where ID ='607'"
                            Else
                                strQuery = "Update individual set HeadName ='Taxable Salary from Previous Employer(S)',chkState = True where ID ='607'"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    If Fyear >= 2019 Then
                        ' The test here is reversed: the update is queued only while the old name
                        ' is still present. Once ID 199 carries any other text, including the new
                        ' one, it is left alone.
                        dsRows = ds.Tables("individual").Select("ID ='199' and HeadName ='          Deduction Under Section 80R'")
                        If dsRows.Length > 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80EEA',chkState = 1 where ID ='199'"
                            Else
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80EEA',chkState = True where ID ='199'"
                            End If
                            AL.Add(strQuery)
                        End If

                        dsRows = ds.Tables("individual").Select("ID ='200' and HeadName ='          Deduction Under Section 80RR'")
                        If dsRows.Length > 0 Then
                            If Glb_TDSType = "MULTIUSER" Then
                                ' Unlike the other head updates, this one turns chkState off: 0
                                ' for MULTIUSER and False for the other dialect.
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80EEB',chkState = 0 where ID ='200'"
                            Else
                                strQuery = "Update individual set HeadName ='          Deduction Under Section 80EEB',chkState = False where ID ='200'"
                            End If
                            AL.Add(strQuery)
                        End If
                    End If

                    ' When ID 128 exists, its HeadName is rewritten on every run without comparing
                    ' the current text. The insert runs only when the ID is missing.
                    dsRows = ds.Tables("individual").Select("ID ='128'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update individual set HeadName ='                    Employer Contribution to PF in excess of 12%' where ID ='128'"
                        AL.Add(strQuery)
                    Else
                        ' Most flag and balance values are quoted strings such as 'false' and '0',
                        ' while chkState is the bare number 0. The new row hangs under ParentId
                        ' '29' at Level 3 with uid 608.
                        strQuery = "Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,Level,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('128','                    Employer Contribution to PF in excess of 12%','29','0','0','0','false','true','frm4Columns','','true','false','false','3','false','false',0,'true','false',608)"
                        AL.Add(strQuery)
                    End If

                    ' These five updates rotate uids among IDs 604 to 608. Worked example:
                    ' starting with 607=730, 608=731, 604=728, 606=729 and 605=727, the result is
                    ' 607=727, 608=728, 604=729, 606=730 and 605=731. Each WHERE names both uid
                    ' and ID, so one update never catches a row already moved by another.
                    dsRows = ds.Tables("individual").Select("uid=730 and ID ='607'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update individual set uid =727 where uid=730 and ID ='607'"
                        AL.Add(strQuery)
                    End If
                    dsRows = ds.Tables("individual").Select("uid=731 and ID ='608'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update individual set uid =728 where uid=731 and ID ='608'"
                        AL.Add(strQuery)
                    End If

                    dsRows = ds.Tables("individual").Select("uid =728 and ID = '604'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update individual set uid =729 where uid =728 and ID = '604'"
                        AL.Add(strQuery)
                    End If

                    dsRows = ds.Tables("individual").Select("uid=729 and ID = '606'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update individual set uid =730 where uid=729 and ID = '606'"
                        AL.Add(strQuery)
                    End If

                    dsRows = ds.Tables("individual").Select("uid =727 and ID = '605'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update individual set uid =731 where uid =727 and ID = '605'"
                        AL.Add(strQuery)
                    End If
                End If
            End If

            If ds IsNot Nothing Then
                ' StateCode came from Database_Main. Every fix here goes into AlTdsNew, which runs
                ' against Database_Main, never into AL.
                If ds.Tables("StateCode") IsNot Nothing Then
                    dsRows = ds.Tables("StateCode").Select("StateName='CHHATISHGARH'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update StateCode set StateName ='CHATISHGARH' where StateName='CHHATISHGARH'"
                        ' Only AlTdsNew is used for main-database changes. Putting these
                        ' statements in AL would send them to the company database, which does not
                        ' hold the StateCode table.
                        AlTdsNew.Add(strQuery)
                    End If
                    dsRows = ds.Tables("StateCode").Select("Statecode='34'")
                    ' The current name is compared before queuing, so code 34 is updated only
                    ' while its name differs from UTTARAKHAND.
                    If dsRows.Length > 0 AndAlso dsRows(0).Item("StateName").ToString() <> "UTTARAKHAND" Then
                        strQuery = "Update statecode set StateName='UTTARAKHAND' WHERE statecode='34'"
                        AlTdsNew.Add(strQuery)
                    End If
                    dsRows = ds.Tables("StateCode").Select("stateName = 'ORISSA'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update statecode set  StateName ='ODISHA' where stateName = 'ORISSA' "
                        AlTdsNew.Add(strQuery)
                    End If

                    dsRows = ds.Tables("StateCode").Select("stateName = 'ANDAMAN & NICOBAR ISLANDS'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update statecode set  StateName ='ANDAMAN AND NICOBAR ISLANDS' where stateName = 'ANDAMAN & NICOBAR ISLANDS' "
                        AlTdsNew.Add(strQuery)
                    End If

                    dsRows = ds.Tables("StateCode").Select("stateName = 'MANPUR'")
                    If dsRows.Length > 0 Then
                        strQuery = "Update statecode set  StateName ='MANIPUR' where stateName = 'MANPUR'"
                        AlTdsNew.Add(strQuery)
                    End If
                End If
            End If

            ' The table was added under the name "banknames", but this lookup uses "BankNames".
            ' DataSet table lookup falls back to a case-insensitive match when no table has the
            ' exact name, so the copied table is still found.
            If ds IsNot Nothing AndAlso ds.Tables("BankNames") IsNot Nothing AndAlso ds.Tables("BankNames").Rows.Count > 0 Then
                ' Several target names match what the StateCode block writes: UTTARAKHAND,
                ' CHATISHGARH and ANDAMAN AND NICOBAR ISLANDS. After both batches run, bank states
                ' and state names use the same spelling for these.
                dsRows = ds.Tables("BankNames").Select("BankState = 'UTTARANCHAL'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='UTTARAKHAND' WHERE BankState='UTTARANCHAL'"
                    AlTdsNew.Add(strQuery)
                End If
                dsRows = ds.Tables("BankNames").Select("BankState = 'ANDAMAN AND NICOBAR'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='ANDAMAN AND NICOBAR ISLANDS' WHERE BankState='ANDAMAN AND NICOBAR'"
                    AlTdsNew.Add(strQuery)
                End If
                dsRows = ds.Tables("BankNames").Select("BankState = 'CHHATISHGARH'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='CHATISHGARH' WHERE BankState='CHHATISHGARH'"
                    AlTdsNew.Add(strQuery)
                End If
                ' Two spellings, CHHATISHGARH and CHHATTISGARH, are both mapped to CHATISHGARH.
                dsRows = ds.Tables("BankNames").Select("BankState = 'CHHATTISGARH'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='CHATISHGARH' WHERE BankState='CHHATTISGARH'"
                    AlTdsNew.Add(strQuery)
                End If
                dsRows = ds.Tables("BankNames").Select("BankState = 'DADRAANDNAGAR HAVELI'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='DADRA & NAGAR HAVELI' WHERE BankState='DADRAANDNAGAR HAVELI'"
                    AlTdsNew.Add(strQuery)
                End If
                dsRows = ds.Tables("BankNames").Select("BankState = 'DAMAN AND DIU'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='DAMAN & DIU' WHERE BankState='DAMAN AND DIU'"
                    AlTdsNew.Add(strQuery)
                End If
                dsRows = ds.Tables("BankNames").Select("BankState = 'JAMMU AND KASHMIR'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='JAMMU & KASHMIR' WHERE BankState='JAMMU AND KASHMIR'"
                    AlTdsNew.Add(strQuery)
                End If
                dsRows = ds.Tables("BankNames").Select("BankState = 'LAKSHADWEEP'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='LAKHSWADEEP' WHERE BankState='LAKSHADWEEP'"
                    AlTdsNew.Add(strQuery)
                End If
                dsRows = ds.Tables("BankNames").Select("BankState = 'TAMIL NADU'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='TAMILNADU' WHERE BankState='TAMIL NADU'"
                    AlTdsNew.Add(strQuery)
                End If
                ' Three variants, 'ANDAMAN AND NICOBAR', 'ANDAMAN & NICOBAR ISLANDS' and 'ANDAMAN
                ' & NICOBAR', all end up as 'ANDAMAN AND NICOBAR ISLANDS'.
                dsRows = ds.Tables("BankNames").Select("BankState = 'ANDAMAN & NICOBAR ISLANDS'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='ANDAMAN AND NICOBAR ISLANDS' WHERE BankState='ANDAMAN & NICOBAR ISLANDS'"
                    AlTdsNew.Add(strQuery)
                End If
                dsRows = ds.Tables("BankNames").Select("BankState = 'ANDAMAN & NICOBAR'")
                If dsRows.Length > 0 Then
                    strQuery = "UPDATE BankNames SET BankState='ANDAMAN AND NICOBAR ISLANDS' WHERE BankState='ANDAMAN & NICOBAR'"
                    AlTdsNew.Add(strQuery)
                End If
            End If
            ' These four statements are queued on every run with no snapshot check. When their
            ' target rows are already gone or changed, they simply affect no rows.
            AL.Add("delete from sectiondetail where Description='Alcoholic liquor for human consumption' and form = 26 and TaxSection = '206C'")
            AL.Add("delete FROM sectiondetail where Description = 'Other Payments to Non-Residents' and form = 26")
            ' The rename turns the single-spaced "( Rent )" into the double-spaced "( Rent  )". It
            ' must stay ahead of the rate update, which matches only the double-spaced text.
            AL.Add("update sectiondetail set Description='Payment to Non-Resident ( Rent  )' where Description='Payment to Non-Resident ( Rent )'")
            ' Sets the form-27 rate to 30 on every run, for default and party rows alike, since
            ' there is no PartyId filter.
            AL.Add("Update SectionDetail set taxrate =30 where Description='Payment to Non-Resident ( Rent  )' and form =27")
            ' The year is concatenated in front of a fixed month-day. For Fyear 2020 the four rows
            ' get '20200730', '20201030', '20200130' and '20200530'. All four use the same Fyear
            ' and are queued only while the snapshot holds no Q1 date of that year.
            If ds.Tables("issuedate").Select("TDSDate = '" & Fyear & "0730'").Length = 0 Then
                ' Each quarter is inserted with Frequency 'Quarterly' and its quarter label.
                ' Because the check looks only at the Q1 date, a year holding Q1 but missing
                ' another quarter gets nothing added.
                AL.Add("INSERT INTO TDSIssueDate (TDSDate,Frequency,Quarter) values ('" & Fyear & "0730', 'Quarterly','Q1')")
                AL.Add("INSERT INTO TDSIssueDate (TDSDate,Frequency,Quarter) values ('" & Fyear & "1030', 'Quarterly','Q2')")
                AL.Add("INSERT INTO TDSIssueDate (TDSDate,Frequency,Quarter) values ('" & Fyear & "0130', 'Quarterly','Q3')")
                AL.Add("INSERT INTO TDSIssueDate (TDSDate,Frequency,Quarter) values ('" & Fyear & "0530', 'Quarterly','Q4')")
            End If

            ' Queued for every Fyear above 2011 without checking the current text, so ID 201 is
            ' rewritten on each run.
            If Fyear > 2011 Then
                If Glb_TDSType = "MULTIUSER" Then
                    ' Here MULTIUSER writes chkState as -1, not the 1 used by the head updates
                    ' above. The other dialect writes True in both places.
                    strQuery = "Update individual set HeadName ='          Deduction Under Section 80TTA',chkState = -1 where ID ='201'"
                Else
                    strQuery = "Update individual set HeadName ='          Deduction Under Section 80TTA',chkState = True where ID ='201'"
                End If
                AL.Add(strQuery)
            End If

            ' Same unconditional pattern for ID 191 from Fyear 2018 onward.
            If Fyear > 2017 Then
                If Glb_TDSType = "MULTIUSER" Then
                    strQuery = "Update individual set HeadName ='          Deduction Under Section 80TTB',chkState = -1 where ID ='191'"
                Else
                    strQuery = "Update individual set HeadName ='          Deduction Under Section 80TTB',chkState = True where ID ='191'"
                End If
                AL.Add(strQuery)
            End If

            ' The main-database batch runs before the company batch. Both receive Fyear, and each
            ' goes to the database its tables were read from.
            If AlTdsNew.Count > 0 Then
                issuceed = ExecuteNonQueryTDS_MultipleNew(AlTdsNew, Fyear, Database_Main)
            End If
            If AL.Count > 0 Then
                ' issuceed is overwritten by this call. When both batches run, it reflects only
                ' the company batch.
                issuceed = ExecuteNonQueryTDS_MultipleNew(AL, Fyear, DatabaseComp)
            End If
            ' Clearing the shared AL leaves it as Nothing for any later reader in the module until
            ' the next call replaces it. On the exception path this line is skipped and AL keeps
            ' its queued statements.
            AL = Nothing
            AlTdsNew = Nothing
        Catch ex As Exception
            ' Only the exception message is logged, tagged with the module and method names. The
            ' exception is not rethrown, so the caller continues as if the method had returned
            ' normally.
            CreateLog(ex.Message, "Module1", "UpdateSectionsNew")
        End Try
        ' Runs after the Try on both the normal path and the exception path, since the Catch does
        ' not rethrow.
        GC.Collect()
    End Sub
End Module
