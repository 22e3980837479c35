' Fills the SectionRate table with the rate rows for one financial year. Each row is written as a
' literal INSERT statement, and the whole batch goes to ExecuteNonQueryTDS_MultipleNew in a single
' call at the end. FYear decides which rows appear and which date ranges they carry. Glb_TDSType
' decides how the date literals are written and whether PartyId gets 0 or NULL. The locals fd and
' td hold the current FromDate and ToDate and are reassigned between groups of rows, so each
' insert takes whatever range was set last above it, and moving a statement changes its stored
' range.
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic

Partial Module Module1

    ''' <summary>
    ''' Builds every statement in memory first and only touches the database at the final
    ''' ExecuteNonQueryTDS_MultipleNew call, passing FYear and NewDataBase_Comp straight through;
    ''' NewDataBase_Comp is used nowhere else. The date branches below assign fd and td only for
    ''' FYear 2020 or later. Which rows and ranges are produced depends on the thresholds 2020,
    ''' 2021, 2022 and 2023 tested throughout the body.
    ''' </summary>
    Private Sub InsertIntoSectionRate(ByVal FYear As Integer, ByVal NewDataBase_Comp As String)
        ' Reused for every row; each value is appended to mycmd before the variable is overwritten
        ' by the next statement.
        Dim sqlstring As String = ""
        ' fd and td are spliced unquoted into each VALUES list, so they must already carry their
        ' own delimiters. In MULTIUSER mode that is a bare eight-digit yyyyMMdd number; otherwise
        ' it is a #dd/MM/yyyy# literal, or the text StrDateFormtQuery returns in the 2023 block.
        Dim fd As String = ""
        Dim td As String = ""
        ' Holds the statements in the order they are built, and they are handed over in that
        ' order. Nothing is executed while the list is being filled, so an exception during
        ' building means no row is inserted by this call.
        Dim mycmd As New ArrayList
        Try
            ' For 2020 the first range stops at 13 May 2020. The same sections are inserted again
            ' at the bottom at reduced rates from 14 May 2020, so the two ranges meet without
            ' overlap.
            If FYear = 2020 Then
                ' MULTIUSER gets plain yyyyMMdd digits, such as 20200401; the other mode gets the
                ' day-first literal #01/04/2020#.
                If Glb_TDSType = "MULTIUSER" Then
                    fd = "20200401"
                    td = "20200513"
                Else
                    fd = "#01/04/2020#"
                    td = "#13/05/2020#"
                End If
            ElseIf FYear >= 2021 Then
                If Glb_TDSType = "MULTIUSER" Then
                    fd = FYear & "0401"
                    td = (FYear + 1) & "0331"
                Else
                    fd = "#01/04/" & FYear & "#"
                    td = "#31/03/" & (FYear + 1) & "#"
                End If
            ElseIf FYear >= 2022 Then
                If Glb_TDSType = "MULTIUSER" Then
                    fd = FYear & "0401"
                    td = (FYear + 1) & "0331"
                Else
                    fd = "#01/04/" & FYear & "#"
                    td = "#31/03/" & (FYear + 1) & "#"
                End If
            End If
            ' The first group of rows all carry form value 26 and use the range just set. For 2020
            ' that range is 1 April to 13 May 2020; for 2021 and later it is the full year.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194C','Payment to Contractor/Sub Contractor (including other Transporters)',1,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('193','Interest on Securities (Resident)',10,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194A','Interest other than Interest on Securities',10,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA','Payment by business trust to its unit holder',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194D','Insurance Commission',5,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194G','Commission on Sale of Lottery Ticket',5,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194J','Fees for Professional or Technical Services',10,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            ' From 2023 the two 2 percent 194J rows become one row with a combined description,
            ' and a 194BA row is added. Earlier years keep the call-centre and technical-services
            ' descriptions as two separate rows at the same rate.
            If FYear >= 2023 Then
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194J','Fees for Technical Services(not being a Professional Service)/Business of operation of call centre',2,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194BA','Winnings from online games',30,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            Else
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194J','Business of operation of call centre',2,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194J','Fees for Technical Services(not being a Professional Service)',2,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            End If
            ' These rows are inserted for every year and share the same range as the first group.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194','Dividend',10,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194I','Rent on Machinery',2,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194I','Rent on Land and Building',10,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194IA','TDS on Sale of Immovable Property',1,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194IB','Payment of rent by Individual or HUF',5,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194IC','Payment under specified agreement',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194H','Commission',5,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194EE','Payment For National Saving Scheme',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194F','Payment For Repurchase of Units',20,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194DA','Payment in respect of Life Insurance Policy',5,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBB','Income from Units of Investment Fund',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LA','Payment of Compensation for Immovable Property',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194K','Income from mutual fund units',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            ' Only 2022 and later get 194R and 194S. 194R uses the full-year range still held in
            ' fd and td, while 194S gets the later start set just below.
            If FYear >= 2022 Then
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194R','TDS on benefit of perquisite in respect of business or profession',10,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)

                If FYear >= 2022 Then
                    ' Moves the start to 1 July for the 194S row only. For example, FYear 2022
                    ' gives 20220701 to 20230331 in MULTIUSER mode, or #01/07/2022# to
                    ' #31/03/2023#.
                    If Glb_TDSType = "MULTIUSER" Then
                        fd = FYear & "0701"
                        td = (FYear + 1) & "0331"
                    Else
                        fd = "#01/07/" & FYear & "#"
                        td = "#31/03/" & (FYear + 1) & "#"
                    End If
                End If
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194S','Payment on transfer of virtual digital asset',1,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)

            End If
            ' Restores the full-year range after the 194S change. Without this, every row from
            ' here on would start on 1 July for 2022 and later years. For 2020 and 2021 this block
            ' is skipped, and fd and td still hold the values set at the top.
            If FYear >= 2022 Then
                If Glb_TDSType = "MULTIUSER" Then
                    fd = FYear & "0401"
                    td = (FYear + 1) & "0331"
                Else
                    fd = "#01/04/" & FYear & "#"
                    td = "#31/03/" & (FYear + 1) & "#"
                End If
            End If

            ' This insert also lists PartyId and orders the columns as TaxRate, form, Surcharge,
            ' unlike the plain inserts, so 30,26,0 means rate 30, form 26 and surcharge 0.
            ' MULTIUSER stores 0 in PartyId and the other mode stores NULL.
            If Glb_TDSType = "MULTIUSER" Then
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('194LBC','Income in respect of investment in securitization trust',30,26,0,0," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            Else
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('194LBC','Income in respect of investment in securitization trust',30,26,0,NULL," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            End If
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194O','Payment by E-commerce operator to e-commerce participant',1,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA(a)','Payment of Interest by Business trust to unit holder',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA(b)','Payment of Dividend by business trust',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            ' TaxRate can be fractional; 0.1 is written into the SQL text with a period as the
            ' decimal point.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194Q','Receipt on Purchase of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year',0.1,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            ' The 206C rows use form value 28 with zero surcharge. The same section code repeats
            ' with different descriptions and rates, such as 2.5 for timber, 1 for scrap and 5 for
            ' tendu leaves.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Timber obtained under a forest lease',2.5,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Timber obtained under any mode other than forest lease',2.5,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Any other forest product not being timber or tendu leave',2.5,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Scrap',1,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Parking Lot',2,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Toll Plaza',2,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Mining and Quarrying',2,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Tendu leaves',5,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206CJ','Purchase of Coal,Lignite or Iron Ore',1,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            ' This row uses the same PartyId column list and the same 0 versus NULL choice as the
            ' 194LBC row above.
            If Glb_TDSType = "MULTIUSER" Then
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('206C','Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)',1,28,0,0," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            Else
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('206C','Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)',1,28,0,NULL," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            End If
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year',0.1,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            If FYear = 2020 Then
                If Glb_TDSType = "MULTIUSER" Then
                    fd = "20200401"
                    td = "20210331"
                Else
                    fd = "#01/04/2020#"
                    td = "#31/03/2021#"
                End If

            ElseIf FYear = 2021 Then
                If Glb_TDSType = "MULTIUSER" Then
                    fd = "20210401"
                    td = "20220331"
                Else
                    fd = "#01/04/2021#"
                    td = "#31/03/2022#"
                End If
            End If
            ' This 194C row has a different description from the 1 percent contractor row, so both
            ' exist for the same section, with this one at a 0 rate.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194C','Payment to Transporter  having upto 10 trucks(Sec 44AE applicable)',0,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194B','Winnings from Lottery or Crossword Puzzle',30,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            ' The 192A and three 194N rows here carry form 26; identical descriptions and rates
            ' are inserted again further down with form 27.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('192A','PF Withdrawal before 5 years',10,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            ' The 194N rows differ only by description and rate, 2 or 5 percent, across three
            ' withdrawal bands.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194N','Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19',2,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194N','Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20',2,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194N','Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20',5,0,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate) values ('194BB','Winnings from Horse Races',30,5,26," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('193','Interest on Securities (Non Resident )',10,5,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            ' Section 195 repeats with five descriptions. The catch-all row has rate 0, and the
            ' others carry 20, 20, 50 and 30 with surcharge 5.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('195','Other Payments to Non-Residents',0,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('195','Payment to Non-Resident ( Long Term Capital Gains )',20,5,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('195','Payment to Non-Resident ( Rent )',20,5,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('195','Payment to Non-Resident ( Royality )',50,5,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('195','Payment to Non-Resident ( Winning from Lottery / Horse Races etc.)',30,5,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194E','Non Resident Sportsman or Sport Association',10,5,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA','Payment by business trust to its unit holder',5,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBB','Income from Units of Investment Fund',10,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('192A','PF Withdrawal before 5 years',10,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194N','Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19',2,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194N','Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20',2,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194N','Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20',5,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA(a)','Payment of Interest by Business trust to unit holder',5,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA(b)','Payment of Dividend by business trust',10,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA(c)','Income from real estate investment trust',30,0,27," & fd & "," & td & ")"
            mycmd.Add(sqlstring)

            ' Three form 27 rows that fill PartyId, with 0 in MULTIUSER mode and NULL otherwise,
            ' using the TaxRate, form, Surcharge column order.
            If Glb_TDSType = "MULTIUSER" Then
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('194LBC','Income in respect of investment in securitization trust',30,27,0,0," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('196D','Income of FIIs from Securities',20,27,0,0," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('196D(1A)','Income from specified fund Other than interest',10,27,0,0," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            Else
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('194LBC','Income in respect of investment in securitization trust',30,27,0,NULL," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('196D','Income of FIIs from Securities',20,27,0,NULL," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('196D(1A)','Income from specified fund Other than interest',10,27,0,NULL," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            End If

            ' Salary is the only row with form value 24, and both its rate and surcharge are 0.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('192','Salary',0,0,24," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            ' Back to form 28 rows for 206C and 206CK, all over the full-year range.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Alcoholic liquor for human consumption',1,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206CK','Purchase of Bullion or Jewellery',1,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Sale of other goods for which cash received exceeds 2 lacs',1,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            If Glb_TDSType = "MULTIUSER" Then
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('206C','Services (TDS not deducted) for which cash received exceeds 2 lacs',1,28,0,0," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            Else
                sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('206C','Services (TDS not deducted) for which cash received exceeds 2 lacs',1,28,0,NULL," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            End If
            ' For 2023 and later the overseas tour package row is inserted here over the full
            ' year. Earlier years insert the same description at the same 5 percent inside the
            ' Else branch below, so each year gets exactly one such row.
            If FYear >= 2023 Then
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Payment for Overseas Tour Package',5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            End If
            ' The education-loan remittance row at 0.5 percent is inserted for every year with the
            ' full-year range.
            sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Foreign Remittance under LRS for education through Loan from FI',0.5,0,28," & fd & "," & td & ")"
            mycmd.Add(sqlstring)
            ' From 2023 the remittance and 194LC rows get several ranges inside one year. The
            ' full-year range is rebuilt first; in the non-MULTIUSER mode its text now comes from
            ' StrDateFormtQuery rather than the #dd/MM/yyyy# literal built earlier.
            If FYear >= 2023 Then
                If Glb_TDSType = "MULTIUSER" Then
                    fd = FYear & "0401"
                    td = (FYear + 1) & "0331"
                Else
                    ' These dates are built from year, month and day, so the current culture
                    ' does not affect them.
                    fd = StrDateFormtQuery(New Date(FYear, 4, 1))
                    td = StrDateFormtQuery(New Date(FYear + 1, 3, 31))
                End If
                ' Medical or other education remittance stays at 5 percent for the whole year.
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Foreign Remittance under LRS for Medical treatment/ other education',5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)

                If Glb_TDSType = "MULTIUSER" Then
                    ' The "other cases" row at 20 percent starts on 1 Oct of FYear. The 5 percent
                    ' row for the same description, added further down, runs from 1 Apr to 30 Sep
                    ' of FYear. Together they cover the year without overlap.
                    fd = FYear & "1001"
                    ' For FYear 2023 this gives 20231001 to 20240331.
                    td = (FYear + 1) & "0331"
                Else
                    fd = StrDateFormtQuery(New Date(FYear, 10, 1))
                    td = StrDateFormtQuery(New Date(FYear + 1, 3, 31))
                End If
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Foreign Remittance under LRS in other cases',20,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                ' The LTS tour package row shares the 1 October range and the 20 percent rate; in
                ' this block no row with this description covers April to September.
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Foreign Remittance under LTS for Overseas Tour Package',20,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)

                If Glb_TDSType = "MULTIUSER" Then
                    ' The 194LC rows start on 1 Jul of FYear, not on 1 April.
                    fd = FYear & "0701"
                    td = (FYear + 1) & "0331"
                Else
                    fd = StrDateFormtQuery(New Date(FYear, 7, 1))
                    td = StrDateFormtQuery(New Date(FYear + 1, 3, 31))
                End If
                ' Both 194LC rows carry form value 27 and take the 1 July range just set, at rates
                ' 5 and 4.
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LC','Income under clause (i) and (ia) of sub-section (2) of section 194LC',5,0,27," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LC','Income under clause (ib) of sub-section (2) of section 194LC',4,0,27," & fd & "," & td & ")"
                mycmd.Add(sqlstring)

                If Glb_TDSType = "MULTIUSER" Then
                    ' Assigns the same 1 July range again, so the values are unchanged. For FYear
                    ' 2023 that is 20230701 to 20240331, which also applies to the clause (ic) row
                    ' at 9 percent.
                    fd = FYear & "0701"
                    td = (FYear + 1) & "0331"
                Else
                    fd = StrDateFormtQuery(New Date(FYear, 7, 1))
                    td = StrDateFormtQuery(New Date(FYear + 1, 3, 31))
                End If
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LC','Income under clause (ic) of sub-section (2) of section 194LC',9,0,27," & fd & "," & td & ")"
                mycmd.Add(sqlstring)


                If Glb_TDSType = "MULTIUSER" Then
                    fd = FYear & "0401"
                    td = FYear & "0930"
                Else
                    fd = StrDateFormtQuery(New Date(FYear, 4, 1))
                    td = StrDateFormtQuery(New Date(FYear, 9, 30))
                End If
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Foreign Remittance under LRS in other cases',5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            Else
                ' Before 2023, tour package, other-cases remittance and medical remittance are
                ' each a single 5 percent row over the full year, with no October split.
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Payment for Overseas Tour Package',5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Foreign Remittance under LRS in other cases',5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Foreign Remittance under LRS for Medical treatment/ other education',5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            End If
            ' Only 2020 gets this second set, running from 14 May 2020 to 31 March 2021. Each rate
            ' is three-quarters of the one inserted earlier for the same section and description:
            ' 194C goes from 1 to 0.75, 194A from 10 to 7.5, timber from 2.5 to 1.875 and 194LBC
            ' from 30 to 22.5. Together with the 1 April to 13 May rows, this covers the whole
            ' year.
            If FYear = 2020 Then
                If Glb_TDSType = "MULTIUSER" Then
                    fd = "20200514"
                    td = "20210331"
                Else
                    fd = "#14/05/2020#"
                    td = "#31/03/2021#"
                End If

                ' Surcharge values stay as they were in the earlier rows; only TaxRate is reduced.
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194C','Payment to Contractor/Sub Contractor (including other Transporters)',0.75,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('193','Interest on Securities (Resident)',7.5,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194A','Interest other than Interest on Securities',7.5,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194D','Insurance Commission',3.75,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194G','Commission on Sale of Lottery Ticket',3.75,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194J','Fees for Professional or Technical Services',7.5,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                ' The call-centre and technical-services rows stay separate here, as in the
                ' pre-2023 rows above, and each goes from 2 to 1.5.
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194J','Business of operation of call centre',1.5,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194J','Fees for Technical Services(not being a Professional Service)',1.5,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194','Dividend',7.5,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194I','Rent on Machinery',1.5,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194I','Rent on Land and Building',7.5,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194IA','TDS on Sale of Immovable Property',0.75,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194IB','Payment of rent by Individual or HUF',3.75,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194H','Commission',3.75,5,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194EE','Payment For National Saving Scheme',7.5,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194F','Payment For Repurchase of Units',15,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194DA','Payment in respect of Life Insurance Policy',3.75,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194IC','Payment under specified agreement',7.5,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA','Payment by business trust to its unit holder',7.5,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBB','Income from Units of Investment Fund',7.5,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LA','Payment of Compensation for Immovable Property',7.5,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194K','Income from mutual fund units',7.5,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                ' The reduced 194LBC row keeps the PartyId handling, 0 or NULL by mode, and the
                ' TaxRate, form, Surcharge column order.
                If Glb_TDSType = "MULTIUSER" Then
                    sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('194LBC','Income in respect of investment in securitization trust',22.5,26,0,0," & fd & "," & td & ")"
                    mycmd.Add(sqlstring)
                Else
                    sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('194LBC','Income in respect of investment in securitization trust',22.5,26,0,NULL," & fd & "," & td & ")"
                    mycmd.Add(sqlstring)
                End If
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194O','Payment by E-commerce operator to e-commerce participant',0.75,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA(a)','Payment of Interest by Business trust to unit holder',7.5,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('194LBA(b)','Payment of Dividend by business trust',7.5,0,26," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                ' The 206C reduced rates follow the same three-quarters rule: 2.5 gives 1.875, 1
                ' gives 0.75, 2 gives 1.5 and 5 gives 3.75.
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Timber obtained under a forest lease',1.875,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Timber obtained under any mode other than forest lease',1.875,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Any other forest product not being timber or tendu leave',1.875,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Scrap',0.75,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Parking Lot',1.5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Toll Plaza',1.5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Mining and Quarrying',1.5,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Tendu leaves',3.75,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206CJ','Purchase of Coal,Lignite or Iron Ore',0.75,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
                If Glb_TDSType = "MULTIUSER" Then
                    sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('206C','Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)',0.75,28,0,0," & fd & "," & td & ")"
                    mycmd.Add(sqlstring)
                Else
                    sqlstring = "insert into SectionRate(TaxSection,Description,TaxRate,form,Surcharge,PartyId,FromDate ,ToDate ) values('206C','Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)',0.75,28,0,NULL," & fd & "," & td & ")"
                    mycmd.Add(sqlstring)
                End If
                ' The turnover-based 206C row goes from 0.1 to 0.075 for the rest of 2020.
                sqlstring = "Insert into SectionRate(TaxSection,Description,TaxRate,Surcharge,form,FromDate ,ToDate ) values ('206C','Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year',0.075,0,28," & fd & "," & td & ")"
                mycmd.Add(sqlstring)
            End If

            ' Sends the full ordered list together with FYear and NewDataBase_Comp. The call's
            ' result goes into issuceed, which is how a caller can learn the outcome, since this
            ' Sub returns nothing. If an exception occurs before this line, issuceed is not
            ' assigned here and keeps its previous value.
            issuceed = ExecuteNonQueryTDS_MultipleNew(mycmd, FYear, NewDataBase_Comp)

        Catch ex As Exception
            ' The exception message is logged with the module and method names and is not
            ' rethrown, so the caller continues as though the method finished.
            CreateLog(ex.Message, "Module1", "InsertIntoSectionRate")
        End Try
    End Sub

End Module
