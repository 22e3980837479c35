' Rebuilds two rate tables, form10e_surcharge and form10e_rebate87, from rows written into the
' code, so that a run that throws nothing leaves each table holding only the listed rows. Each
' function first empties its table, choosing TRUNCATE or DELETE FROM by ConnectionType. It then
' sends one literal INSERT at a time through InsertUpdateQueryTDS on a newly created
' DBTransaction, passing Global_FYear with every statement. Rows are grouped by fyear and regime,
' where regime is either 'old' or blank, and each row describes one band running from rstart to
' rend with its rate or value. The two functions share nothing but these globals, and neither
' depends on the other having run.
Imports MySql.Data.MySqlClient
Partial Public Class DBTransaction


    ''' <summary>
    ''' Returns True once every statement has been sent. If any statement throws, the Catch below
    ''' logs and reports it, and the function ends returning False, the default Boolean. The table
    ''' is then left in whatever partial state the statements before the failure produced.
    ''' </summary>
    Public Function InsertInto_form10e_surcharge() As Boolean
        ' sQuery is assigned here, outside the Try, so the Catch block can always reference it.
        ' After that it holds the statement most recently prepared.
        Dim DBT As New DBTransaction, sQuery As String = ""

        ' The Try covers the clearing statement as well as every insert, so a failure at any step
        ' reaches the same Catch.
        Try

            ' The clear must run before the inserts, or a second call would add another copy of
            ' every band. ConnectionType 1 gets TRUNCATE and any other value gets DELETE FROM, and
            ' both leave the table with no rows.
            If ConnectionType = 1 Then
                sQuery = "truncate table form10e_surcharge"
            Else
                sQuery = "Delete From form10e_surcharge"
            End If
            ' Every statement in this method goes through the same DBT instance and receives
            ' Global_FYear as its second argument, whatever fyear the row itself carries.
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' From 2023 to 2026 the blank-regime rows form three bands at 10, 15 and 25, and the
            ' last band stores rend as -1. Adjacent bands share their boundary value: 10000000 is
            ' the rend of the first band and the rstart of the second. Which rate applies exactly
            ' at a boundary therefore depends on how the reading code compares. Example: 15000000
            ' for fyear 2026 lies between rstart 10000000 and rend 20000000, the band with surrate
            ' 15.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2026,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2026,10000000,20000000,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2026,20000000,-1,25,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' The 'old' rows for the same year split the top range further, adding a band from
            ' 50000000 at 37. With 'old', 30000000 falls in the 20000000 to 50000000 band at 25,
            ' and 60000000 falls in the band starting at 50000000 whose rend is -1.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2026,5000000,10000000,10,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2026,10000000,20000000,15,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2026,20000000,50000000,25,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2026,50000000,-1,37,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' 2025 repeats the 2026 rows unchanged for both regimes, and 2023 and 2024 below do
            ' the same.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2025,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2025,10000000,20000000,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2025,20000000,-1,25,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2025,5000000,10000000,10,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2025,10000000,20000000,15,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2025,20000000,50000000,25,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2025,50000000,-1,37,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2024,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2024,10000000,20000000,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2024,20000000,-1,25,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2024,5000000,10000000,10,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2024,10000000,20000000,15,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2024,20000000,50000000,25,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2024,50000000,-1,37,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2023,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2023,10000000,20000000,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2023,20000000,-1,25,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2023,5000000,10000000,10,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2023,10000000,20000000,15,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2023,20000000,50000000,25,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2023,50000000,-1,37,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


            ' For 2020 to 2022 the blank and 'old' regimes hold identical rows: four bands at 10,
            ' 15, 25 and 37, the last with rend -1.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2022,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2022,10000000,20000000,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2022,20000000,50000000,25,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2022,50000000,-1,37,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2022,5000000,10000000,10,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2022,10000000,20000000,15,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2022,20000000,50000000,25,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2022,50000000,-1,37,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2021,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2021,10000000,20000000,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2021,20000000,50000000,25,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2021,50000000,-1,37,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2021,5000000,10000000,10,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2021,10000000,20000000,15,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2021,20000000,50000000,25,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2021,50000000,-1,37,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2020,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2020,10000000,20000000,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2020,20000000,50000000,25,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2020,50000000,-1,37,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2020,5000000,10000000,10,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2020,10000000,20000000,15,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2020,20000000,50000000,25,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2020,50000000,-1,37,'old');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' 2019 has only the blank regime, with the same four bands as the years above. No
            ' 'old' surcharge row exists for 2019 or any earlier year.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2019,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2019,10000000,20000000,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2019,20000000,50000000,25,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2019,50000000,-1,37,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' 2017 and 2018 have just two bands: 10 from 5000000 to 10000000, and 15 from 10000000
            ' with rend -1.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2018,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2018,10000000,-1,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values( 2017,5000000,10000000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2017,10000000,-1,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' From 2016 back, every year except 2000 gets a single row with rend -1. The threshold
            ' and rate vary from year to year as listed.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2016,10000000,-1,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2015,10000000,-1,12,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2014,10000000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2013,10000000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' The next year seeded after 2013 is 2008, so the table holds no surcharge row for
            ' 2009 to 2012.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2008,1000000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2007,1000000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2006,1000000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2005,1000000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' The threshold drops from 1000000 to 850000 for 2003 and 2004, and to 60000 from 2002
            ' back to 1999.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2004,850000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2003,850000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2002,60000,-1,5,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2001,60000,-1,2,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' 2000 is the only year before 2017 with two bands: 60000 to 150000 at 10, and 150000
            ' upward at 15. The two bands again share the 150000 boundary.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2000,60000,150000,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (2000,150000,-1,15,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' After 1999 the next row is for 1993, so 1994 to 1998 have no rows. 1985 is the
            ' earliest year seeded.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1999,60000,-1,10,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1993,100000,-1,12,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1992,100000,-1,12,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1991,75000,-1,12,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1990,75000,-1,8,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1989,50000,-1,8,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1988,50000,-1,5,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            ' 1985 to 1987 are stored with surrate 0. These years therefore have a row with a zero
            ' rate, unlike the skipped years, which have no row at all.
            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1987,50000,-1,0,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1986,50000,-1,0,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

            sQuery = "insert into form10e_surcharge(fyear,rstart,rend,surrate,regime) values (1985,50000,-1,0,'');"
            DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
            ' Reached only if no exception escaped any call above. The results of
            ' InsertUpdateQueryTDS are not inspected here.
            Return True

        Catch ex As Exception
            ' The log records the statement sQuery held when the exception occurred, which
            ' identifies the clear or the insert being run at that moment. The exception message
            ' itself goes only to the message box on the next line.
            CreateLog("QueryString = " & sQuery, "DBTransaction", "InsertInto_form10e_surcharge")
            ' Control then leaves the function without reaching a Return, so the caller receives
            ' False.
            MessageBox.Show("Some error occurred in InsertInto_form10e_surcharge, Error : " & ex.Message.ToString, "Web-e-TDS")
        End Try
    End Function

    ''' <summary>
    ''' Follows the same clear-then-seed flow for the rebate table, but without a Try block. Any
    ''' exception that escapes InsertUpdateQueryTDS reaches the caller, and True comes back only
    ''' after the last insert.
    ''' </summary>
    Public Function InsertInto_form10e_rebate87() As Boolean
        Dim DBT As New DBTransaction : Dim sQuery As String

        ' As in the surcharge method, the table must be emptied first or repeated calls would
        ' duplicate every row.
        If ConnectionType = 1 Then
            sQuery = "truncate table form10e_rebate87"
        Else
            sQuery = "Delete From form10e_rebate87"
        End If
        ' This DBT instance and Global_FYear are used for every statement in the method, whatever
        ' fyear the row carries.
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

        ' 2025 and 2026 hold a single blank-regime row each: the 700000 to 1200000 band with
        ' rvalue 60000. Neither year has an 'old' row.
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2026,700000,1200000,60000,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2025,700000,1200000,60000,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

        ' From 2020 to 2024 each year has one row per regime. Example for 2024: 400000 lies inside
        ' the blank-regime band 300000 to 700000 with rvalue 25000. It also lies inside the 'old'
        ' band 250000 to 500000 with rvalue 12500, so the regime picks which value is found.
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2024,300000,700000,25000,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2024,250000,500000,12500,'old')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2023,300000,700000,25000,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2023,250000,500000,12500,'old')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


        ' For 2020 to 2022 the two regimes hold identical rows: 250000 to 500000 with rvalue
        ' 12500.
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2022,250000,500000,12500,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2022,250000,500000,12500,'old')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2021,250000,500000,12500,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2021,250000,500000,12500,'old')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2020,250000,500000,12500,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2020,250000,500000,12500,'old')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


        ' From 2019 back only the blank regime is present, with one row per year. The earliest
        ' year seeded is 2013.
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2019,250000,500000,12500,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


        ' 2017 and 2018 use a narrower band ending at 350000 with rvalue 2500. 2013 to 2016 return
        ' to rend 500000, with rvalue 5000 for 2016 and 2000 for the years before it.
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2018,250000,350000,2500,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2017,250000,350000,2500,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)

        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2016,250000,500000,5000,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2015,250000,500000,2000,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2014,250000,500000,2000,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)


        ' 2013 is the only rebate row that starts at 200000 rather than 250000.
        sQuery = "insert into form10e_rebate87(fyear,rstart,rend,rvalue,regime)values (2013,200000,500000,2000,'')"
        DBT.InsertUpdateQueryTDS(sQuery, Global_FYear)
        ' Unconditional. As in the surcharge method, it means only that no exception escaped,
        ' since the results of InsertUpdateQueryTDS are not checked.
        Return True

    End Function


End Class
