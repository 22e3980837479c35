' Empties the form10e_incometax table and refills it with a fixed set of rate bands, each row
' tagged with fyear, astatus and regime, with rstart and rend bounding a band and rate giving its
' figure. All the work happens in one method. It first empties the table with a statement chosen
' by Global_Class.ConnectionType. It then sends one literal insert per row through
' InsertUpdateQueryTDS on a single fresh DBTransaction, passing Global_Class.Global_FYear on every
' call. The method returns True once the last insert has run; if any exception occurs it logs the
' statement that was running, shows a message box and returns False.
Imports MySql.Data.MySqlClient
Imports System.Math
Partial Public Class DBTransaction

    ''' <summary>
    ''' Takes no input and rebuilds the whole table on every call: one emptying statement, then each
    ''' band as its own literal insert, in the fixed order written below. Because the emptying step
    ''' runs first, a fully successful call leaves exactly the rows listed here, whatever the table
    ''' held before. Calling it twice therefore gives the same end state as calling it once. Nothing
    ''' in the method reads back what it wrote, and the only state shared between steps is the
    ''' object created on the next line and the statement text kept in Sqlstr.
    ''' </summary>
    Public Function InsertInto_form10e_incometax() As Boolean
        ' A separate DBTransaction instance is built instead of calling InsertUpdateQueryTDS on
        ' Me, and this one instance carries the emptying statement and every insert. It is created
        ' before Try, so an exception thrown while constructing it is not handled by the Catch
        ' below: it goes straight to the caller, with no log entry and no message box. Whatever
        ' connection or state InsertUpdateQueryTDS keeps inside the instance lives only for the
        ' length of this call and is not handed back.
        Dim VarLoanConn As New DBTransaction
        ' Declared outside Try so the Catch block can still read it. Each statement is assigned
        ' here right before the call that runs it, so when a call throws, this variable holds
        ' exactly the statement that failed, and that text is what gets logged. Reusing one
        ' variable for every statement means only the failing statement survives; earlier
        ' statements are not kept anywhere. Keeping each assignment directly before its own call
        ' is what makes the logged text accurate.
        Dim Sqlstr As String = ""

        ' One Try covers the whole sequence, so the first exception stops all remaining
        ' statements. A failure partway leaves the table holding the rows inserted up to that
        ' point, with the later years absent. The method opens no transaction of its own and
        ' undoes nothing, so a caller that receives False cannot assume the table is either full
        ' or empty. Running the method again restores the full set, because it empties the table
        ' before inserting anything.
        Try
            ' ConnectionType chooses how the table is emptied: the value 1 gets truncate table,
            ' and every other value gets Delete From with no Where clause. Both forms remove all
            ' rows. None of the inserts below checks for an existing row. Without this step, a
            ' rerun would therefore either add a second copy of every band or fail at the first
            ' conflict, depending on any keys defined on the table itself.
            If Global_Class.ConnectionType = 1 Then
                Sqlstr = "truncate table form10e_incometax"
            Else
                Sqlstr = "Delete From form10e_incometax"
            End If
            ' The emptying statement goes through the same call as the inserts, with
            ' Global_Class.Global_FYear passed along exactly as on every later call. The global
            ' year is the same value for every statement, while the fyear stored in each row is a
            ' literal inside the SQL text. This method never compares or links the two, so rows
            ' for every listed year are written whatever the current global year is. If this call
            ' throws, no insert runs and the table keeps whatever the emptying step left.
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' Every insert lists its columns as fyear, rstart, rend, rate, astatus, regime, and
            ' all six values are literals, so no outside input is spliced into any statement. Rows
            ' sharing fyear, astatus and regime form one band set. In every set written here, the
            ' first band starts at rstart 0 and each later band starts at the previous band's
            ' rend, so there are no gaps or overlaps, and rate never falls from one band to the
            ' next. This first set has fyear 2026 with the empty regime.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,0,400000,0,'m','')"
            ' Each statement runs as soon as it is built. Nothing returned by InsertUpdateQueryTDS
            ' is examined here, so only a thrown exception stops the sequence; a call that reports
            ' trouble in any other way lets the next insert go ahead. The calls are independent of
            ' one another. They could be regrouped or reordered without changing the rows written,
            ' provided each assignment still comes directly before its own call, which keeps the
            ' Catch logging accurate.
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' This is the second 2026 band, 400000 to 800000 at rate 5. Reading rate as a percent
            ' of the part of an amount that falls inside a band, 800000 gives 400000 at 0 plus
            ' 400000 at 5, which is 20000. An amount of 1000000 adds 200000 at 10 from the next
            ' band, for 40000 in all. The value 400000 is both the first row's rend and this row's
            ' rstart, so the reading code decides which band an amount of exactly 400000 falls in.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,400000,800000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,800000,1200000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1200000,1600000,15,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1600000,2000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' Every band in the 2026 empty-regime set is 400000 wide, and the rate climbs by 5 per
            ' band from 0 up to 25 here. The last band then jumps to 30 instead of continuing in
            ' steps of five. Worked at 2400000 under the percent reading: 20000 + 40000 + 60000 +
            ' 80000 + 100000 = 300000, one 400000 slice for each rate from 5 to 25.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,2000000,2400000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' The last band of this set, and of every other set written here, has rend -1; no
            ' other row has a negative rend. A reader that tests rstart <= amount < rend would
            ' never match this row, since no amount lies below -1, so code reading the table has
            ' to handle -1 separately from ordinary bounds. Worked at 3000000 under the percent
            ' reading: 300000 from the lower bands plus 600000 at 30, which is 180000, for 480000
            ' in all.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,2400000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 'f' set for 2026 repeats the 'm' bands and rates row for row. astatus is stored
            ' in every row, so a lookup that filters on astatus finds only its own set. If this
            ' block were removed, 'f' lookups for 2026 would find no rows at all rather than
            ' falling back to the 'm' rows. The 's' and 'ss' blocks below also repeat these seven
            ' bands, giving 28 rows for the 2026 empty regime.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,0,400000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,400000,800000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,800000,1200000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1200000,1600000,15,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1600000,2000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,2000000,2400000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,2400000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' This is the third copy of the seven 2026 bands, here for 's'. In this year the four
            ' astatus values give equal results for any amount, but that holds only because the
            ' literals are written the same. Each set is separate text, so changing a limit in one
            ' block leaves the other three unchanged.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,0,400000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,400000,800000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,800000,1200000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1200000,1600000,15,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1600000,2000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,2000000,2400000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,2400000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 'ss' set closes the 2026 empty-regime rows and, like the other three, begins its
            ' 5 band at 400000. The 'ss' set under the 'old' regime further down is different: it
            ' keeps a single zero-rate band up to 500000 and has only three bands. Under the
            ' percent reading, 450000 gives 2500 here (50000 at 5) and nothing under 'old'.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,0,400000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,400000,800000,5,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,800000,1200000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1200000,1600000,15,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1600000,2000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,2000000,2400000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,2400000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)




            ' From here the 2026 rows switch to regime 'old', which uses a different layout. 'm'
            ' has four bands, with limits at 250000, 500000 and 1000000 and rates 0, 5, 20 and 30.
            ' Under the percent reading, 1000000 gives 250000 at 5 plus 500000 at 20, which is
            ' 12500 + 100000 = 112500. The 2026 empty-regime rows give only 40000 for the same
            ' amount.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,0,250000,0,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,250000,500000,5,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,500000,1000000,20,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' In the 'old' layout the open-ended band starts at 1000000 rather than 2400000.
            ' Worked at 1500000: 112500 from the three lower bands plus 500000 at 30, which is
            ' 150000, for 262500. The 2026 empty-regime 'm' rows give 20000 + 40000 + 45000 =
            ' 105000 for the same amount, because that amount only reaches their 15 band.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1000000,-1,30,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 'f' set under 'old' repeats the 'm' limits and rates exactly. In every year that
            ' has 'old' rows, 'm' and 'f' are equal under 'old'. The two first differ, always in
            ' the empty regime, only in the years 2011 down to 2005, where 'f' gets its own first
            ' limit.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,0,250000,0,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,250000,500000,5,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,500000,1000000,20,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1000000,-1,30,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' Under 'old', 's' keeps its zero-rate band up to 300000 instead of 250000, which
            ' narrows the 5 band to 200000. Under the percent reading, 500000 gives 10000 here
            ' against 12500 for 'm' and 'f'. From 500000 upward the three sets share the same
            ' bands, so for any larger amount the gap stays at 2500; at 1000000, for example, the
            ' results are 110000 and 112500.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,0,300000,0,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,300000,500000,5,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,500000,1000000,20,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1000000,-1,30,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 'old' 'ss' set has only three bands: a zero-rate band up to 500000, then 20 and
            ' 30, with no 5 band at all. 2026 alone has sets of seven, four and three bands, so
            ' reading code cannot assume a fixed number of rows per set, or that the second band
            ' always has rate 5. Worked at 1000000: 500000 at 20 gives 100000, against 110000 for
            ' 's' and 112500 for 'm'.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,0,500000,0,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,500000,1000000,20,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' This row ends the 2026 'old' rows and, with them, every 2026 row: 28 under the empty
            ' regime and 4 + 4 + 4 + 3 = 15 under 'old', 43 in all for that fyear.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2026,1000000,-1,30,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' For 2025 all four astatus blocks repeat the 2026 empty-regime bands. Rows are not
            ' loaded strictly by year from here: the 2024 empty-regime rows come before the 2025
            ' 'old' rows. Nothing in this method depends on that order. SQL returns rows in no set
            ' order unless asked, so anything that needs bands in sequence has to sort by rstart.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,0,400000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' Only fyear separates these rows from the 2026 empty-regime rows above. A query that
            ' did not filter on fyear would see each 2025 band beside an identical 2026 band and
            ' could count every slice twice. Selecting on fyear, astatus and regime together picks
            ' out exactly one seven-band set.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,400000,800000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,800000,1200000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1200000,1600000,15,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1600000,2000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,2000000,2400000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,2400000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' As in 2026, the 2025 'f' rows are a separate copy of the 'm' bands. The repeated
            ' numbers come from no shared source in this method, so editing the 2025 literals does
            ' not touch the 2026 rows, or the other way round. Whether the two years stay equal is
            ' decided block by block.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,0,400000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,400000,800000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,800000,1200000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1200000,1600000,15,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1600000,2000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,2000000,2400000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,2400000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,0,400000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,400000,800000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,800000,1200000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1200000,1600000,15,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1600000,2000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,2000000,2400000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,2400000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2025 'ss' rows, like those for 2026, use the seven-band layout and start taxing
            ' at 400000; the three-band 'ss' layout for 2025 appears later among the 'old' rows.
            ' At 2400000, each of the four 2025 empty-regime sets gives 300000 under the percent
            ' reading, the same figure as the 2026 sets.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,0,400000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,400000,800000,5,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,800000,1200000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1200000,1600000,15,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1600000,2000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,2000000,2400000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,2400000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' All four astatus blocks for 2024 use six bands: zero to 300000, then widths of 400000,
            ' 300000, 200000 and 300000 up to 1500000. At 1500000 the percent reading gives 20000 +
            ' 30000 + 30000 + 60000 = 140000. No 2024 block uses the seven-band layout.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,0,300000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' The second 2024 band, 300000 to 700000, is the widest in the set at 400000, while
            ' the zero-rate band is narrower than in 2025 and 2026. Worked at 700000 under the
            ' percent reading: 20000 here, against 15000 from the 2025 rows (300000 at 5), because
            ' their zero band runs to 400000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,300000,700000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,700000,1000000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1000000,1200000,15,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1200000,1500000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' Unlike 2025 and 2026, the 2024 sets have no band at 25: the rate goes from 20
            ' straight to 30 at 1500000. Worked at 2000000: 140000 from the bands below plus
            ' 500000 at 30, which is 150000, for 290000. The 2025 rows give 20000 + 40000 + 60000
            ' + 80000 = 200000 for the same amount.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1500000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2024 'f' rows copy the six 'm' bands. As in the later years, 'f', 's' and 'ss'
            ' each need their own six rows, because astatus is a plain column value in every row.
            ' A set left out would not borrow another astatus value's bands.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,0,300000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,300000,700000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,700000,1000000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1000000,1200000,15,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1200000,1500000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1500000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,0,300000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,300000,700000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,700000,1000000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1000000,1200000,15,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1200000,1500000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1500000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2024 'ss' rows also use the six-band layout. At 450000 they give 7500 under the
            ' percent reading (150000 at 5), while the 2024 'old' 'ss' set further down gives
            ' nothing for any amount up to 500000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,0,300000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,300000,700000,5,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,700000,1000000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1000000,1200000,15,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1200000,1500000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1500000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' Every 'old' set written, from 2026 down to 2020, uses the same limits and rates;
            ' only fyear changes between years. These 2025 sets are four bands each for 'm', 'f'
            ' and 's' and three for 'ss'. Worked at 750000 for 'm' under the percent reading:
            ' 250000 at 5 plus 250000 at 20, which is 12500 + 50000 = 62500.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,0,250000,0,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,250000,500000,5,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,500000,1000000,20,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1000000,-1,30,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,0,250000,0,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,250000,500000,5,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,500000,1000000,20,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1000000,-1,30,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2025 'old' 's' set keeps the 300000 first limit. The value 300000 is the rend of
            ' one row and the rstart of the next, so the reading code decides which band an amount
            ' of exactly 300000 falls in. Under the percent reading the result is 0 either way,
            ' because the 5 band adds nothing until an amount passes its start.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,0,300000,0,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,300000,500000,5,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,500000,1000000,20,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1000000,-1,30,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 'ss' again has three rows. Under 'old', 'ss' and 's' differ only below 500000, where
            ' 's' has its 200000-wide 5 band and 'ss' does not. Once an amount reaches 500000, the
            ' 's' result is therefore always 10000 higher under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,0,500000,0,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,500000,1000000,20,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2025,1000000,-1,30,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' The 2024 'old' rows match the 2025 and 2026 'old' rows exactly. A year with
            ' empty-regime rows but no 'old' rows, as in 2019 and earlier, returns nothing for an
            ' 'old' lookup; 2024 has rows under both regimes.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,0,250000,0,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,250000,500000,5,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,500000,1000000,20,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1000000,-1,30,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,0,250000,0,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,250000,500000,5,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,500000,1000000,20,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1000000,-1,30,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,0,300000,0,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,300000,500000,5,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,500000,1000000,20,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1000000,-1,30,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The three-band 'ss' layout repeats here for 2024, so 'ss' lookups for 2024 with
            ' regime 'old' get a zero rate up to 500000. The 2024 empty-regime 'ss' set above, by
            ' contrast, starts at 5 from 300000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,0,500000,0,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,500000,1000000,20,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2024,1000000,-1,30,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' From here the years run strictly downward. Each year's empty-regime sets come first,
            ' followed by its 'old' sets for as long as 'old' rows exist. The 2023 empty regime
            ' has six bands, each 300000 wide up to 1500000, with rates 0, 5, 10, 15, 20 and then
            ' 30. Worked at 1500000: 15000 + 30000 + 45000 + 60000 = 150000, against 140000 for
            ' 2024 at the same amount.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,0,300000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,300000,600000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,600000,900000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,900000,1200000,15,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1200000,1500000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' The top 2023 band opens at 1500000 at rate 30, the same start and rate as the 2024
            ' top band. Above 1500000, the 2023 and 2024 results therefore differ only by the
            ' 10000 built up in the bands below, under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1500000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,0,300000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,300000,600000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,600000,900000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,900000,1200000,15,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1200000,1500000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1500000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,0,300000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,300000,600000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,600000,900000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,900000,1200000,15,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1200000,1500000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1500000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' All four 2023 empty-regime sets, 'ss' included, share the six bands, so 'ss' here
            ' starts taxing at 300000. The 'old' 'ss' set that follows stays at zero rate up to
            ' 500000. At 450000 the result is 7500 here and 0 under 'old'.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,0,300000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,300000,600000,5,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,600000,900000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,900000,1200000,15,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1200000,1500000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1500000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' The 2023 'old' sets repeat the layout used for 2024 to 2026 under 'old'. The two
            ' 2023 regimes give very different results for 'm': at 700000, the empty regime gives
            ' 15000 + 10000 = 25000, while 'old' gives 12500 + 40000 = 52500 under the percent
            ' reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,0,250000,0,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,250000,500000,5,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,500000,1000000,20,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1000000,-1,30,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,0,250000,0,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,250000,500000,5,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,500000,1000000,20,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1000000,-1,30,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2023 'old' 's' set again starts its 5 band at 300000. From 500000 upward it
            ' shares the 20 and 30 bands with 'm' and 'f', so for every year with 'old' rows the
            ' 's' result trails 'm' by the same 2500.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,0,300000,0,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,300000,500000,5,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,500000,1000000,20,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1000000,-1,30,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,0,500000,0,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,500000,1000000,20,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2023,1000000,-1,30,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2022 goes back to a seven-band empty-regime layout, with narrower bands than 2025
            ' and 2026: each is 250000 wide up to 1500000, with rates 0 to 25 in steps of 5 and 30
            ' above. Worked at 1500000: 12500 + 25000 + 37500 + 50000 + 62500 = 187500, compared
            ' with 150000 for 2023.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,250000,500000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,500000,750000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,750000,1000000,15,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1000000,1250000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1250000,1500000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' The open band starts at 1500000, as in 2023 and 2024. Above that amount those three
            ' years differ only in what their lower bands have added up: 187500, 150000 and 140000
            ' respectively, under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1500000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,250000,500000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,500000,750000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,750000,1000000,15,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1000000,1250000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1250000,1500000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1500000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,0,250000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,250000,500000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,500000,750000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,750000,1000000,15,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1000000,1250000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1250000,1500000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1500000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2022 'ss' empty-regime set keeps all seven bands and starts taxing at 250000,
            ' like 'm', 'f' and 's' for that year. Its zero band is half as wide as the zero band
            ' of the 'old' 'ss' set that follows.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,0,250000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,250000,500000,5,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,500000,750000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,750000,1000000,15,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1000000,1250000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1250000,1500000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1500000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' The 2022 'old' sets reuse the same four-band and three-band limits. For 'm' in 2022
            ' the two regimes give the same total at 500000, 12500, because both have a
            ' 250000-to-500000 band at 5. They split above that amount: at 750000 the empty regime
            ' gives 37500 and 'old' gives 62500 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,0,250000,0,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,250000,500000,5,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,500000,1000000,20,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1000000,-1,30,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,0,250000,0,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,250000,500000,5,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,500000,1000000,20,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1000000,-1,30,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,0,300000,0,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,300000,500000,5,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,500000,1000000,20,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1000000,-1,30,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,0,500000,0,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,500000,1000000,20,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2022,1000000,-1,30,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' The 2021 empty-regime sets match the 2022 sets' seven 250000-wide bands exactly, so
            ' any amount gives the same result in either year; only the fyear literal differs.
            ' Under the percent reading, 1000000 gives 12500 + 25000 + 37500 = 75000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,250000,500000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,500000,750000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,750000,1000000,15,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1000000,1250000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1250000,1500000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1500000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,250000,500000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,500000,750000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,750000,1000000,15,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1000000,1250000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1250000,1500000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1500000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,0,250000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,250000,500000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,500000,750000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,750000,1000000,15,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1000000,1250000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1250000,1500000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1500000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,0,250000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,250000,500000,5,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,500000,750000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,750000,1000000,15,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1000000,1250000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1250000,1500000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1500000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' The 2021 'old' sets are again copies of the four-band and three-band 'old' layouts.
            ' For 'm' at 1000000, the result is 112500 under 'old' against 75000 under the empty
            ' regime for the same year.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,0,250000,0,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,250000,500000,5,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,500000,1000000,20,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1000000,-1,30,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,0,250000,0,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,250000,500000,5,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,500000,1000000,20,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1000000,-1,30,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,0,300000,0,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,300000,500000,5,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,500000,1000000,20,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1000000,-1,30,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,0,500000,0,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,500000,1000000,20,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2021,1000000,-1,30,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2020 is the earliest year with seven-band empty-regime sets and the earliest year
            ' with any 'old' rows. Both are copies of the 2021 layouts.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,250000,500000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,500000,750000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,750000,1000000,15,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1000000,1250000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1250000,1500000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1500000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,250000,500000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,500000,750000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,750000,1000000,15,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1000000,1250000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1250000,1500000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1500000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,0,250000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,250000,500000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,500000,750000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,750000,1000000,15,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1000000,1250000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1250000,1500000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1500000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,0,250000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,250000,500000,5,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,500000,750000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,750000,1000000,15,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1000000,1250000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1250000,1500000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1500000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' These are the last rows written with regime 'old'. Every set from 2019 downward uses
            ' the empty regime, so an 'old' lookup in those years finds no rows. An empty-regime
            ' lookup in those years finds the same four-band layout that 2020 to 2026 keep under
            ' 'old'.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,0,250000,0,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,250000,500000,5,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,500000,1000000,20,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1000000,-1,30,'m','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,0,250000,0,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,250000,500000,5,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,500000,1000000,20,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1000000,-1,30,'f','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,0,300000,0,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,300000,500000,5,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,500000,1000000,20,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1000000,-1,30,'s','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,0,500000,0,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,500000,1000000,20,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2020,1000000,-1,30,'ss','old')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' For 2019 the empty-regime 'm' set uses limits 250000, 500000 and 1000000 with rates
            ' 0, 5, 20 and 30, the same bands as 'old' 'm' in the later years. Worked at 1000000:
            ' 12500 + 100000 = 112500 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,250000,500000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,500000,1000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,1000000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,250000,500000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,500000,1000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,1000000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 's' for 2019 has a zero band up to 300000 and a 200000-wide 5 band, matching the
            ' later 'old' 's' sets. At 500000 it gives 10000, against 12500 for 'm'.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,0,300000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,300000,500000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,500000,1000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,1000000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 'ss' for 2019 has three bands, zero rate up to 500000, then 20 and 30, so here the
            ' 'ss' value keeps the layout that later years use only under 'old'.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,500000,1000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2019,1000000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2018 copies the 2019 rows exactly for all four astatus values, giving 4 + 4 + 4 + 3
            ' = 15 rows, as 2019 does.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,250000,500000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,500000,1000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,1000000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,250000,500000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,500000,1000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,1000000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,0,300000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,300000,500000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,500000,1000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,1000000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,500000,1000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2018,1000000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 2017 repeats the same four sets. 2017 is the earliest year whose second band has
            ' rate 5; from 2016 down, that band's rate is 10.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,250000,500000,5,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,500000,1000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,1000000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,250000,500000,5,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,500000,1000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,1000000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,0,300000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,300000,500000,5,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,500000,1000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,1000000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,500000,1000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2017,1000000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' In 2016 the second band, 250000 to 500000, carries rate 10 instead of 5, while the
            ' other limits stay the same. Under the percent reading, 500000 gives 25000 instead of
            ' 12500, and 1000000 gives 125000 instead of the 112500 that 2017 gives.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,250000,500000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,500000,1000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,1000000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,250000,500000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,500000,1000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,1000000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2016 's' rows also raise their second band to 10. At 500000 that gives 200000 at
            ' 10, which is 20000, and at 1000000 it gives 120000, against 10000 and 110000 for
            ' 2017 's'.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,0,300000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,300000,500000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,500000,1000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,1000000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2016 'ss' set has no second band to change, so its three bands and all its
            ' results are the same as 2017's. At 1000000 it gives 100000, under either year.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,500000,1000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2016,1000000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 2015 copies the 2016 rows exactly, including the rate of 10 in the second band of
            ' 'm', 'f' and 's'.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,250000,500000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,500000,1000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,1000000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,250000,500000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,500000,1000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,1000000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,0,300000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,300000,500000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,500000,1000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,1000000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,500000,1000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2015,1000000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2014 repeats the 2015 rows. It is the earliest year whose 'm' and 'f' sets start
            ' taxing at 250000; 2013 and 2012 lower that limit to 200000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,0,250000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,250000,500000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,500000,1000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,1000000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,0,250000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,250000,500000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,500000,1000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,1000000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,0,300000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,300000,500000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,500000,1000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,1000000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,500000,1000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2014,1000000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2013 'm' set starts its 10 band at 200000, so the band is 300000 wide. Worked at
            ' 500000: 30000 under the percent reading, against 25000 for 2014. At 1000000 the 2013
            ' result is 130000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,0,200000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,200000,500000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,500000,1000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,1000000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2013 'f' rows repeat 'm' exactly, with the 200000 first limit and the same three
            ' upper bands.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,0,200000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,200000,500000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,500000,1000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,1000000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2013 's' set starts at 250000, so its four rows hold the same numbers as the
            ' 2014 'm' set: 25000 at 500000 and 125000 at 1000000 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,0,250000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,250000,500000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,500000,1000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,1000000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2013 'ss' set keeps the three-band layout with a zero rate up to 500000, giving
            ' 100000 at 1000000, the same as every three-band 'ss' set from 2019 down to 2012.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,500000,1000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2013,1000000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2012 copies the 2013 rows exactly for all four astatus values.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,0,200000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,200000,500000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,500000,1000000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,1000000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,0,200000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,200000,500000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,500000,1000000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,1000000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,0,250000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,250000,500000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,500000,1000000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,1000000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,500000,1000000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2012,1000000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2011 moves the upper limits: the 20 band runs from 500000 to 800000, and 30 applies
            ' from 800000 instead of 1000000. The 'm' bands are 0 to 180000, then 10 up to 500000.
            ' Worked at 1000000: 32000 + 60000 + 60000 = 152000 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,0,180000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,180000,500000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,500000,800000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,800000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2011 is the latest year in which 'f' has its own first limit: 190000, against 180000
            ' for 'm'. Under the percent reading the 10 band then gives 31000 at 500000 instead of
            ' 32000, and the 1000 difference carries unchanged through every higher amount.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,0,190000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,190000,500000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,500000,800000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,800000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2011 's' set starts at 250000, so its 10 band gives 25000 at 500000. With the
            ' shared upper bands that becomes 85000 at 800000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,0,250000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,250000,500000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,500000,800000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,800000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2011 'ss' set has three bands, with no 10 band. Zero rate applies up to 500000,
            ' then 20 up to 800000, which gives 60000 there, and 120000 at 1000000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,0,500000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,500000,800000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2011,800000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2010 'm' set starts at 160000 and keeps the 2011 upper limits of 500000 and
            ' 800000. Worked at 500000: 340000 at 10, which is 34000, and 94000 at 800000 under
            ' the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,0,160000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,160000,500000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,500000,800000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,800000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2010 'f' set keeps the 190000 first limit from 2011, so its results equal those
            ' for 2011 'f': 31000 at 500000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,0,190000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,190000,500000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,500000,800000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,800000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2010 's' set starts at 240000, giving 26000 at 500000 and 86000 at 800000 under
            ' the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,0,240000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,240000,500000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,500000,800000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,800000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' From 2010 downward, 'ss' repeats the 's' bands row for row. Here that means four
            ' bands starting at 240000, instead of the three-band 'ss' layout with a 500000 zero
            ' band used in 2011 and later years.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,0,240000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,240000,500000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,500000,800000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2010,800000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2009 adds a limit at 300000: 10 applies up to 300000, 20 from 300000 to 500000, and
            ' 30 above 500000. For 'm', with a zero band up to 160000, 500000 gives 14000 + 40000
            ' = 54000, and 600000 adds 30000, for 84000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,0,160000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,160000,300000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,300000,500000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,500000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2009 'f' set starts at 190000, so its 10 band is 110000 wide, and 500000 gives
            ' 11000 + 40000 = 51000 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,0,190000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,190000,300000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,300000,500000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,500000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2009 's' set starts at 240000, which leaves a 60000-wide 10 band. At 500000 that
            ' gives 6000 + 40000 = 46000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,0,240000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,240000,300000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,300000,500000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,500000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2009 'ss' rows repeat the 's' rows, four bands starting at 240000, so both give
            ' 46000 at 500000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,0,240000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,240000,300000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,300000,500000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2009,500000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2008 'm' set starts at 150000 and keeps the 2009 limits of 300000 and 500000.
            ' Worked at 500000: 15000 + 40000 = 55000 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,0,150000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,150000,300000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,300000,500000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,500000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2008 'f' set starts at 180000, which gives 12000 + 40000 = 52000 at 500000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,0,180000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,180000,300000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,300000,500000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,500000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2008 's' set starts at 225000, leaving a 75000-wide 10 band. At 500000 that
            ' gives 7500 + 40000 = 47500.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,0,225000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,225000,300000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,300000,500000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,500000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2008 'ss' rows repeat the 2008 's' rows exactly.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,0,225000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,225000,300000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,300000,500000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2008,500000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2007 lowers every limit: 10 from 110000 to 150000, 20 up to 250000, and 30 above
            ' 250000. Worked for 'm' at 250000: 4000 + 20000 = 24000, and 300000 adds 15000, for
            ' 39000 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,0,110000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,110000,150000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,150000,250000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,250000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2007 'f' set starts at 145000, which leaves a 10 band only 5000 wide, the
            ' narrowest band in the table. At 250000 that gives 500 + 20000 = 20500.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,0,145000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,145000,150000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,150000,250000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,250000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2007 's' set has only three bands, with no 10 band: zero rate up to 195000, then
            ' 20 up to 250000, then 30. At 250000 that gives 55000 at 20, which is 11000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,0,195000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,195000,250000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,250000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2007 'ss' rows repeat the three 's' rows, so the sets for that year hold 4, 4, 3
            ' and 3 rows.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,0,195000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,195000,250000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2007,250000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2006 'm' set starts at 100000 and keeps the 2007 limits of 150000 and 250000. At
            ' 250000 it gives 5000 + 20000 = 25000 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,0,100000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,100000,150000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,150000,250000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,250000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2006 'f' set starts at 135000, which leaves a 15000-wide 10 band. At 250000 that
            ' gives 1500 + 20000 = 21500.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,0,135000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,135000,150000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,150000,250000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,250000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2006 's' set again has three bands, with its zero band up to 185000. At 250000
            ' it gives 65000 at 20, which is 13000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,0,185000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,185000,250000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,250000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' The 2006 'ss' rows repeat the 2006 's' rows.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,0,185000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,185000,250000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2006,250000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 2005 copies the 2006 rows for all four astatus values, including the three-band 's'
            ' and 'ss' sets.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,0,100000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,100000,150000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,150000,250000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,250000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,0,135000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,135000,150000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,150000,250000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,250000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,0,185000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,185000,250000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,250000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,0,185000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,185000,250000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2005,250000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' From 2004 down, the four astatus sets within each year are identical. The 2004 bands
            ' are 0 to 50000, 10 up to 60000, 20 up to 150000, and 30 above 150000. Worked at
            ' 150000: 1000 + 18000 = 19000, and 200000 adds 15000, for 34000 under the percent
            ' reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,0,50000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,50000,60000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,60000,150000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,150000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,0,50000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,50000,60000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,60000,150000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,150000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,0,50000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,50000,60000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,60000,150000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,150000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,0,50000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,50000,60000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,60000,150000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2004,150000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)



            ' 2003 repeats the 2004 bands for every astatus value.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,0,50000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,50000,60000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,60000,150000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,150000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,0,50000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,50000,60000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,60000,150000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,150000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,0,50000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,50000,60000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,60000,150000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,150000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,0,50000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,50000,60000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,60000,150000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2003,150000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 2002 repeats the same four bands. Their 10 band is just 10000 wide.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,0,50000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,50000,60000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,60000,150000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,150000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,0,50000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,50000,60000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,60000,150000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,150000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,0,50000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,50000,60000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,60000,150000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,150000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,0,50000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,50000,60000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,60000,150000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2002,150000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 2001 repeats the same 16 rows, four per astatus value.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,0,50000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,50000,60000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,60000,150000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,150000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,0,50000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,50000,60000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,60000,150000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,150000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,0,50000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,50000,60000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,60000,150000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,150000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,0,50000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,50000,60000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,60000,150000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2001,150000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 2000 repeats the same bands.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,0,50000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,50000,60000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,60000,150000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,150000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,0,50000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,50000,60000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,60000,150000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,150000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,0,50000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,50000,60000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,60000,150000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,150000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,0,50000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,50000,60000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,60000,150000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(2000,150000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1999 repeats the same bands.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,0,50000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,50000,60000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,60000,150000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,150000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,0,50000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,50000,60000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,60000,150000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,150000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,0,50000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,50000,60000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,60000,150000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,150000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,0,50000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,50000,60000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,60000,150000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1999,150000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 1998 is the earliest year with the 50000 first limit. 1997 and 1996 lower it to
            ' 40000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,0,50000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,50000,60000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,60000,150000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,150000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,0,50000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,50000,60000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,60000,150000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,150000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,0,50000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,50000,60000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,60000,150000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,150000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,0,50000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,50000,60000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,60000,150000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1998,150000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1997 keeps the 2004 upper limits of 60000 and 150000 but lowers the first limit to
            ' 40000, so the 10 band is 20000 wide. Worked at 150000: 2000 + 18000 = 20000 under
            ' the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,0,40000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,40000,60000,10,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,60000,150000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,150000,-1,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,0,40000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,40000,60000,10,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,60000,150000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,150000,-1,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,0,40000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,40000,60000,10,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,60000,150000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,150000,-1,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,0,40000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,40000,60000,10,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,60000,150000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1997,150000,-1,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 1996 uses rates 15, 30 and 50, and its top band opens at 120000. Worked at 120000:
            ' 3000 + 18000 = 21000, and 150000 adds 15000, for 36000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,0,40000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,40000,60000,15,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,60000,120000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' This open band carries rate 50, the highest rate in the table; it appears only in
            ' 1996 and in 1991 down to 1985.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,120000,-1,50,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,0,40000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,40000,60000,15,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,60000,120000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,120000,-1,50,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,0,40000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,40000,60000,15,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,60000,120000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,120000,-1,50,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,0,40000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,40000,60000,15,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,60000,120000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1996,120000,-1,50,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1995 keeps the 1996 limits but uses rates 20, 30 and 40. At 120000 that gives 4000 +
            ' 18000 = 22000, and at 150000 it gives 34000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,0,40000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,40000,60000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,60000,120000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,120000,-1,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,0,40000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,40000,60000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,60000,120000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,120000,-1,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,0,40000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,40000,60000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,60000,120000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,120000,-1,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,0,40000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,40000,60000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,60000,120000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1995,120000,-1,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1994 lowers the first limit to 35000, which widens the 20 band to 25000. At 120000
            ' that gives 5000 + 18000 = 23000 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,0,35000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,35000,60000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,60000,120000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,120000,-1,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,0,35000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,35000,60000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,60000,120000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,120000,-1,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,0,35000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,35000,60000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,60000,120000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,120000,-1,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,0,35000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,35000,60000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,60000,120000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1994,120000,-1,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1993 moves every limit down: 20 from 30000 to 50000, 30 up to 100000, and 40 above
            ' 100000. At 100000 that gives 4000 + 15000 = 19000, and 120000 adds 8000, for 27000.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,0,30000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,30000,50000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,50000,100000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,100000,-1,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,0,30000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,30000,50000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,50000,100000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,100000,-1,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,0,30000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,30000,50000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,50000,100000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,100000,-1,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,0,30000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,30000,50000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,50000,100000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1993,100000,-1,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' The 1992 first limit is 28000, which makes the 20 band 22000 wide. At 100000 that
            ' gives 4400 + 15000 = 19400.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,0,28000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,28000,50000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,50000,100000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,100000,-1,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,0,28000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,28000,50000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,50000,100000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,100000,-1,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,0,28000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,28000,50000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,50000,100000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,100000,-1,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,0,28000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,28000,50000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,50000,100000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1992,100000,-1,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1991 sets have five bands: 20 from 22000 to 30000, 30 up to 50000, 40 up to 100000,
            ' and 50 above 100000. Worked at 100000: 1600 + 6000 + 20000 = 27600, and 120000 adds
            ' 10000, for 37600 under the percent reading.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,0,22000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,22000,30000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,30000,50000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,50000,100000,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' This 50 band, which opens at 100000, ends every five-band set from 1991 down to
            ' 1985, five rows per astatus value in each of those years.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,100000,-1,50,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,0,22000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,22000,30000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,30000,50000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,50000,100000,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,100000,-1,50,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,0,22000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,22000,30000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,30000,50000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,50000,100000,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,100000,-1,50,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,0,22000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,22000,30000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,30000,50000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,50000,100000,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1991,100000,-1,50,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1990 repeats the 1991 five-band sets for every astatus value.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,0,22000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,22000,30000,20,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,30000,50000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,50000,100000,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,100000,-1,50,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,0,22000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,22000,30000,20,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,30000,50000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,50000,100000,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,100000,-1,50,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,0,22000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,22000,30000,20,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,30000,50000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,50000,100000,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,100000,-1,50,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,0,22000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,22000,30000,20,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,30000,50000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,50000,100000,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1990,100000,-1,50,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            ' 1989 starts at 18000 and has 25 as its first taxed rate, from 18000 to 25000, then
            ' 30 up to 50000. Worked at 100000: 1750 + 7500 + 20000 = 29250, which is higher than
            ' the 27600 for 1990.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,0,18000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,18000,25000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,25000,50000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,50000,100000,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,100000,-1,50,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,0,18000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,18000,25000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,25000,50000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,50000,100000,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,100000,-1,50,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,0,18000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,18000,25000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,25000,50000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,50000,100000,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,100000,-1,50,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,0,18000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,18000,25000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,25000,50000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,50000,100000,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1989,100000,-1,50,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1988 repeats the 1989 five-band sets.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,0,18000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,18000,25000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,25000,50000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,50000,100000,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,100000,-1,50,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,0,18000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,18000,25000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,25000,50000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,50000,100000,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,100000,-1,50,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,0,18000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,18000,25000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,25000,50000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,50000,100000,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,100000,-1,50,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,0,18000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,18000,25000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,25000,50000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,50000,100000,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1988,100000,-1,50,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1987 repeats the same five bands for all four astatus values.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,0,18000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,18000,25000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,25000,50000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,50000,100000,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,100000,-1,50,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,0,18000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,18000,25000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,25000,50000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,50000,100000,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,100000,-1,50,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,0,18000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,18000,25000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,25000,50000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,50000,100000,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,100000,-1,50,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,0,18000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,18000,25000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,25000,50000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,50000,100000,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1987,100000,-1,50,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1986 repeats the same five bands.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,0,18000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,18000,25000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,25000,50000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,50000,100000,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,100000,-1,50,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,0,18000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,18000,25000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,25000,50000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,50000,100000,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,100000,-1,50,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,0,18000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,18000,25000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,25000,50000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,50000,100000,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,100000,-1,50,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,0,18000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,18000,25000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,25000,50000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,50000,100000,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1986,100000,-1,50,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)


            ' 1985 is the lowest fyear written, so a lookup for any earlier year finds no rows.
            ' Its sets repeat the 1989 bands.
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,0,18000,0,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,18000,25000,25,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,25000,50000,30,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,50000,100000,40,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,100000,-1,50,'m','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,0,18000,0,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,18000,25000,25,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,25000,50000,30,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,50000,100000,40,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,100000,-1,50,'f','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,0,18000,0,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,18000,25000,25,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,25000,50000,30,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,50000,100000,40,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,100000,-1,50,'s','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)

            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,0,18000,0,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,18000,25000,25,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,25000,50000,30,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,50000,100000,40,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            Sqlstr = "insert into form10e_incometax(fyear,rstart,rend,rate,astatus,regime)values(1985,100000,-1,50,'ss','')"
            VarLoanConn.InsertUpdateQueryTDS(Sqlstr, Global_Class.Global_FYear)
            ' Reached only after every statement has run without an exception.
            Return True

        Catch ex As System.Exception
            ' The logged text is the last statement assigned to Sqlstr, which is the statement
            ' whose call threw. Only that statement is recorded, not how many statements succeeded
            ' before it.
            CreateLog("QueryString = " + Sqlstr, "DBTransaction", "InsertInto_form10e_incometax")
            ' The message box waits until it is dismissed, and only ex.Message is shown. Execution
            ' then falls through to End Function with no Return, so the function yields the
            ' default Boolean, False. Rows written before the failure stay as they are, as far as
            ' this method is concerned.
            MessageBox.Show("Some error occurred in InsertInto_form10e_incometax, Error : " & ex.Message.ToString, "Web-e-TDS")
        End Try
    End Function


End Class
