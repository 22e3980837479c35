' Seeds and maintains tables in a MySQL database named by the caller. Most routines build their
' own ConClass from DatabaseName and continue only when IsConnectionExist, Open and usually
' BeginTransaction all return True. They then run text MySqlCommands and decide between Commit and
' RollBack from the row count or from an exception. The connection is closed in a Finally block.
' InsertMinistry and InsertTableValues both write to strSQL, which is declared outside these
' methods, so after either call it holds that call's last statement. UpdateTableActivUser opens
' its own MySqlConnection to tdsmain instead, and makeString16Charlong only pads or trims a
' string.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data
Imports System.Xml
Imports ConClass_call
Imports MySql.Data.MySqlClient
Imports ExtExpress
Partial Public Class clsDALC
    Partial Public Class Database_Setup

        ''' <summary>
        ''' Fills the Ministry table with a fixed list of code and name pairs inside one
        ''' transaction. If any insert throws, RollBack undoes the inserts made earlier in the same
        ''' call, so the Ministry rows written by this method either all land or none do. The codes
        ''' are two-character quoted strings from '01' to '57', plus '99'. Quoting them keeps the
        ''' leading zero that a numeric literal would lose. Being Private, the method can be called
        ''' only from code inside Database_Setup.
        ''' </summary>
        Private Sub InsertMinistry(ByVal DatabaseName As String)

            ' The wrapper is local to this call, so no open connection or transaction carries over
            ' from a previous call.
            Dim ocls As New ConClass(DatabaseName)

            ' The three checks must pass in order: connection settings present, Open succeeds,
            ' then BeginTransaction succeeds. If any one returns False, the method returns without
            ' writing or logging anything.
            If ocls.IsConnectionExist Then
                If ocls.Open = True Then
                    If ocls.BeginTransaction Then
                        Try
                            'First we inset the records in MINISTRY table. 
                            strSQL = "Insert into Ministry (Code,MinistryName) values('01','Agriculture')"
                            ' Every statement gets a new MySqlCommand that is handed to
                            ' ocls.ExecuteNonQuery after the transaction has begun. The returned
                            ' row counts are ignored, so only an exception stops the sequence
                            ' before Commit.
                            Dim ocmd As New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text

                            ocls.ExecuteNonQuery(ocmd)
                            strSQL = "Insert into Ministry (Code,MinistryName) values('02','Atomic Energy')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('03','Fertilizers')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('04','Chemicals and Petrochemicals')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('05','Civil Aviation And Tourism')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('06','Coal')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)


                            strSQL = "Insert into Ministry (Code,MinistryName) values('07','Consumer Affairs, Food and Public Distribution')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('08','Commerce and Textiles')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('09','Environment and Forests and Ministry of Earth Science')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('10','External Affairs and Overseas Indian Affairs')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('11','Finance')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('12','Central Board of Direct Taxes')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('13','Central Board of Excise and Customs')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('14','Contoller of Aid Accounts and Audit')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('15','Central Pension Accounting Office')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('16','Food Processing Industries')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('17','Health and Family Welfare')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('18','Home Affairs and Development of North Eastern Region')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName) values('19','Human Resource Development')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('20','Industry')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('21','Information and Broadcasting')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('22','Telecommunication and Information Technology')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('23','Labour')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('24','Law and Justice and Company Affairs')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('25','Personnel, Public Grievances and Pensions')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('26','Petroleum and Natural Gas')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('27','Plannning, Statistics and Programme Implementation')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('28','Power')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('29','New and Renewable Energy')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('30','Rural Development and Panchayati Raj')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('31','Science And Technology')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('32','Space')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('33','Steel')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('34','Mines')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('35','Social Justice And Empowerment')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('36','Tribal Affairs')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('37','D/o Commerce (Supply Division)')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('38','Shipping and Road Transport and Highways')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('39','Urban Development, Urban Employment and Poverty Alleviation')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('40','Water Resources')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)


                            strSQL = "Insert into Ministry (Code,MinistryName)values('41','Presidents Secretariat')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('42','Lok Sabha Secretariat')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('43','Rajya Sabha secretariat')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)


                            strSQL = "Insert into Ministry (Code,MinistryName)values('44','Election Commission')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('45','Ministry of Defence (Controller General of Defence Accounts)')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)


                            strSQL = "Insert into Ministry (Code,MinistryName)values('46','Ministry of Railways')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('47','Department of Posts')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('48','Department of Telecommunications')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('49','Andaman and Nicobar Islands Administration')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('50','Chandigarh Administration')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('51','Dadra and Nagar Haveli')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('52','Goa , Daman And Diu')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('53','Lakshadweep')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('54','Pondicherry Administration')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('55','Pay and Accounts Officers (Audit)')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('56','Ministry of Non-conventional energy sources')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            strSQL = "Insert into Ministry (Code,MinistryName)values('57','Government Of NCT of Delhi')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)

                            ' Code '99' breaks the run after '57'. Code that loops over or
                            ' validates ministry codes must allow for the gap between 58 and 98.
                            strSQL = "Insert into Ministry (Code,MinistryName)values('99','Others')"
                            ocmd = New MySqlCommand
                            ocmd.CommandText = strSQL
                            ocmd.CommandType = CommandType.Text
                            ocls.ExecuteNonQuery(ocmd)
                            ' Commit is reached only when all 58 inserts ('01' to '57' and '99')
                            ' returned without throwing, and it makes them visible together.
                            ocls.Commit()

                        Catch ex As Exception
                            ' Any exception from an insert arrives here. The rows inserted earlier
                            ' in this call are undone, and the message goes to CreateLog with the
                            ' tag "InsertMinistry-error".
                            ocls.RollBack()
                            Call CreateLog(ex.Message, "Database_Setup", "InsertMinistry-error")
                        Finally
                            ' Runs after both Commit and RollBack, so a connection that got as far
                            ' as a transaction is always closed before the method returns.
                            ocls.Close()
                        End Try

                    End If
                End If
            End If

        End Sub

        'create a Table
        Public Function InsertTableValues(ByVal strXml As String, ByVal DatabaseName As String) As Boolean
            ' Runs the text of every <query> element in strXml as its own SQL statement. Each
            ' non-blank statement gets a separate BeginTransaction and Commit, so a later failure
            ' does not undo rows already committed. For example, <root><query>INSERT
            ' ...</query><query> </query></root> runs one statement and skips the blank one. The
            ' result is True only when the loop finishes. The default False comes back when the
            ' connection checks fail, when parsing or a statement throws, or when BeginTransaction
            ' fails partway through.
            Dim ocls As New ConClass(DatabaseName)

            If ocls.IsConnectionExist Then
                If ocls.Open = True Then
                    ' Each row is committed in its own transaction.
                        Try
                            Dim XMLDoc As XmlDocument = New XmlDocument

                            Dim CurrCode As XmlNodeList
                            ' LoadXml throws on malformed XML. Control then jumps to the Catch
                            ' before any statement runs, and the function returns False.
                            XMLDoc.LoadXml(strXml)
                            ' i is a Double but only steps by whole numbers. It is converted to an
                            ' integer index each time CurrCode(i) is read.
                            Dim i As Double
                            ' GetElementsByTagName finds <query> elements at any depth, in
                            ' document order. Statements therefore run top to bottom as written,
                            ' whatever their nesting.
                            CurrCode = XMLDoc.GetElementsByTagName("query")
                            For i = 0 To CurrCode.Count - 1
                                ' Trim removes surrounding whitespace and line breaks, so an
                                ' element holding only spaces counts as blank and is skipped
                                ' without opening a transaction.
                                strSQL = Trim(CurrCode(i).InnerText)
                                If strSQL.Length > 0 Then
                                    ' Add new Table 
                                    If ocls.BeginTransaction Then
                                        Dim ocmd As New MySqlCommand
                                        ocmd.CommandText = strSQL
                                        ocmd.CommandType = CommandType.Text
                                        ' The statement is committed only when more than zero rows
                                        ' were reported. A count of 0, such as an UPDATE that
                                        ' matches nothing, rolls back that statement alone, and
                                        ' the loop continues with the next element.
                                        If ocls.ExecuteNonQuery(ocmd) > 0 Then
                                            ocls.Commit()
                                        Else
                                            ocls.RollBack()
                                        End If
                                    Else
                                        ' Exit Function leaves the result at its default False.
                                        ' The Finally below still runs, so the connection is
                                        ' closed, and statements committed before this point stay
                                        ' committed.
                                        Exit Function
                                    End If
                                End If
                            Next
                            ' This is set only after the loop, so True means every element was
                            ' attempted, not that every statement changed rows. Statements rolled
                            ' back for a zero count still allow True.
                            InsertTableValues = True
                        Catch ex As Exception
                            ' An exception from any statement ends the loop here. Earlier
                            ' statements that were already committed are not undone, and the
                            ' function returns False.
                            ocls.RollBack()
                        Finally
                            ocls.Close()
                        End Try
                End If
            End If
        End Function

        'Added 06.12.2018 
        Public Function GetTable(ByVal strSql As String, ByVal DatabaseName As String) As DataSet
            ' Runs a caller-supplied query and returns the DataSet produced by ocls.GetDataSet.
            ' The result is Nothing when the connection checks or BeginTransaction fail. It is
            ' also Nothing when the query throws, in which case RollBack runs and the message is
            ' logged as "GetTable-error". strSql is run exactly as given, so the caller must
            ' supply a complete statement.
            Dim ocls As New ConClass(DatabaseName)
            If ocls.IsConnectionExist Then
                If ocls.Open = True Then
                    If ocls.BeginTransaction Then
                        Try
                            Dim ocmd As New MySqlCommand
                            ocmd.CommandText = strSql
                            ocmd.CommandType = CommandType.Text
                            ' A DataSet holds its rows in memory. The returned result therefore
                            ' stays readable after the Finally closes the connection.
                            GetTable = ocls.GetDataSet(ocmd)
                        Catch ex As Exception
                            ocls.RollBack()
                            Call CreateLog(ex.Message, "Database_Setup", "GetTable-error")
                        Finally
                            ocls.Close()
                        End Try
                    End If
                End If
            End If

        End Function

        'Added 6.12.2018 
        Public Function updateTable(ByVal strSql As String, ByVal DatabaseName As String) As Boolean
            ' Runs one caller-supplied write statement in its own transaction and reports whether
            ' it changed anything. It returns True only when ExecuteNonQuery reports more than
            ' zero rows and Commit is issued. For example, an UPDATE whose WHERE clause matches no
            ' row returns 0, is rolled back and yields False.
            Dim ocls As New ConClass(DatabaseName)
            ' Starts as False so every path except a committed, row-changing statement returns
            ' False.
            Dim Value_Retrun As Boolean = False
            If ocls.IsConnectionExist Then
                If ocls.Open = True Then
                    If ocls.BeginTransaction Then
                        Try
                            Dim ocmd As New MySqlCommand
                            ocmd.CommandText = strSql
                            ocmd.CommandType = CommandType.Text
                            If ocls.ExecuteNonQuery(ocmd) > 0 Then
                                ocls.Commit()
                                Value_Retrun = True
                            Else
                                ocls.RollBack()
                            End If
                        Catch ex As Exception
                            ' An exception from the statement is rolled back without being logged,
                            ' so a caller sees only the False result.
                            ocls.RollBack()
                        Finally
                            ocls.Close()
                        End Try
                        ' This is reached after the Finally has closed the connection. When the
                        ' connection checks or BeginTransaction fail, control skips this line, and
                        ' the function returns its default False.
                        Return Value_Retrun
                    End If
                End If
            End If
        End Function


        ''' <summary>
        ''' Makes sure Bankdata holds one marker row whose BankName encodes a financial year, and
        ''' inserts it only when no row with that name exists yet. The count and the insert share
        ''' one transaction. That transaction is committed only when the insert reports at least one
        ''' row. In every other outcome it is rolled back.
        ''' </summary>
        Public Sub MakeEntryInBankData(ByVal fyear As Integer, ByVal DatabaseName As String)
            Dim ocls As New ConClass(DatabaseName)
            Dim TmpStr As String = ""

            If ocls.IsConnectionExist Then
                If ocls.Open = True Then
                    If ocls.BeginTransaction Then
                        ' The year is turned into a name built from the two-digit start and end
                        ' years. For example, 2019 gives "ServerActive1920" and 2007 gives
                        ' "ServerActive0708". Only 2007 to 2019 are mapped. Any other year leaves
                        ' TmpStr at its initial value, and the same queries then run with that
                        ' value.
                        Select Case fyear
                            Case 2019
                                TmpStr = "ServerActive1920"
                            Case 2018
                                TmpStr = "ServerActive1819"
                            Case 2017
                                TmpStr = "ServerActive1718"
                            Case 2016
                                TmpStr = "ServerActive1617"
                            Case 2015
                                TmpStr = "ServerActive1516"
                            Case 2014
                                TmpStr = "ServerActive1415"
                            Case 2013
                                TmpStr = "ServerActive1314"
                            Case 2012
                                TmpStr = "ServerActive1213"
                            Case 2011
                                TmpStr = "ServerActive1112"
                            Case 2010
                                TmpStr = "ServerActive1011"
                            Case 2009
                                TmpStr = "ServerActive0910"
                            Case 2008
                                TmpStr = "ServerActive0809"
                            Case 2007
                                TmpStr = "ServerActive0708"
                        End Select

                        ' i starts at 0, and an exception from the count query is swallowed. A
                        ' failed count is therefore treated as "no row yet", and the insert is
                        ' attempted.
                        Dim i As Short = 0
                        Try
                            Dim ocmd As New MySqlCommand
                            ocmd.CommandText = "select count(*) from Bankdata where bankname='" & TmpStr & "'"
                            ocmd.CommandType = CommandType.Text
                            i = ocls.ExecuteScalar(ocmd)
                        Catch ex As Exception
                        End Try
                        ' A count of 0 means the marker is absent and goes on to the insert. A
                        ' positive count skips the insert and goes to the Else branch.
                        If i <= 0 Then
                            Try
                                Dim ocmd As New MySqlCommand
                                ' SerialNo and BankCode are both fixed at 1, and every descriptive
                                ' column gets a single space, so only BankName tells the marker
                                ' rows apart.
                                ocmd.CommandText = "insert into Bankdata(SerialNo,BankCode,BankName,BankAddress,BankCity,BankRegion,BankState,BankType,Branch) values (1,1,'" & TmpStr & "',' ',' ',' ',' ',' ',' ')"
                                ocmd.CommandType = CommandType.Text
                                i = ocls.ExecuteNonQuery(ocmd)
                            Catch ex As Exception
                                ocls.RollBack()
                            Finally
                                ' i now holds the insert's row count. If the insert threw, i is
                                ' still not above zero. A positive count commits the marker;
                                ' anything else rolls the transaction back before the connection
                                ' is closed.
                                If i > 0 Then
                                    ocls.Commit()
                                Else
                                    ocls.RollBack()
                                End If
                                ocls.Close()
                            End Try
                        Else
                            ' The marker already exists and nothing was written, so the unused
                            ' transaction is discarded. The connection is closed here because the
                            ' Finally above does not run on this path.
                            ocls.RollBack()
                            ocls.Close()
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Stores the number of users and pads Activeuser with placeholder rows up to that number.
        ''' A control row with ID -1 holds the current date in ComputerName and no_of_users in
        ''' Noofuser. It is inserted when absent and updated otherwise, in the first transaction.
        ''' Rows are then added one per transaction for each ID from the count of existing
        ''' non-control rows plus 1 up to no_of_users. The result is True once the loop completes,
        ''' and False on a connection failure, an exception, or a failed BeginTransaction inside the
        ''' loop.
        ''' </summary>
        Public Function CreateNumberOfUsers(ByVal no_of_users As Integer, ByVal DatabaseName As String) As Boolean

            Dim i As Integer
            Dim bolstatus As Boolean = False
            Dim ocls As New ConClass(DatabaseName)
            If ocls.IsConnectionExist Then
                If ocls.Open = True Then
                    If ocls.BeginTransaction Then
                        Try
                            Dim str_sql As String
                            Dim ocmd As New MySqlCommand
                            ocmd.CommandText = "select count(*) from Activeuser where ID = -1;"
                            ocmd.CommandType = CommandType.Text
                            ' This counts how many control rows exist. Zero picks the insert form
                            ' below, and any other count picks the update.
                            Dim intTmp As Short = ocls.ExecuteScalar(ocmd)
                            Dim datRecDate As String

                            ' The date is formatted as eight digits, year then month then day.
                            ' This text is what the control row keeps in ComputerName.
                            datRecDate = Now.ToString("yyyyMMdd")

                            If intTmp = 0 Then
                                str_sql = "insert into Activeuser set ID = -1, ComputerName = '" & datRecDate & "', Noofuser = " & no_of_users & ";"
                            Else
                                str_sql = "update Activeuser set ComputerName = '" & datRecDate & "', Noofuser = " & no_of_users & " where ID = -1;"
                            End If

                            ocmd = New MySqlCommand
                            ocmd.CommandText = str_sql
                            ocmd.CommandType = CommandType.Text

                            ' The check "<> -1" accepts any non-negative count. An update that
                            ' leaves the control row unchanged therefore still commits, and only a
                            ' -1 result is rolled back.
                            If ocls.ExecuteNonQuery(ocmd) <> -1 Then
                                ocls.Commit()
                            Else
                                ocls.RollBack()
                            End If

                            ocmd = New MySqlCommand
                            ' The count leaves out the control row. When rows 1 to 3 exist and
                            ' no_of_users is 5, user2 is 3 and only IDs 4 and 5 are inserted. When
                            ' no_of_users is 3 or fewer, the loop does not run, and no existing
                            ' rows are removed.
                            ocmd.CommandText = "select count(*) from Activeuser where ID <> -1;"
                            ocmd.CommandType = CommandType.Text
                            Dim user2 As Short = ocls.ExecuteScalar(ocmd)


                            str_sql = ""
                            For i = user2 + 1 To no_of_users
                                str_sql = "insert into Activeuser(ID,ComputerName,Noofuser)values(" & i & ",'    '," & noofuser & ");"

                                ' Each placeholder row gets its own transaction. Rows inserted
                                ' before a later failure stay in the table.
                                If ocls.BeginTransaction Then
                                    ocmd = New MySqlCommand
                                    ocmd.CommandText = str_sql
                                    ocmd.CommandType = CommandType.Text
                                    If ocls.ExecuteNonQuery(ocmd) <> -1 Then
                                        ocls.Commit()
                                    Else
                                        ocls.RollBack()
                                    End If
                                Else
                                    ' A Return inside the Try still runs the Finally, which closes
                                    ' the connection. bolstatus is still False at this point.
                                    Return bolstatus
                                End If

                            Next

                            ' Reached only after every placeholder insert was attempted. A row
                            ' whose insert returned -1 was rolled back but does not change this
                            ' result.
                            bolstatus = True

                        Catch ex As Exception
                            ' Any exception in the control-row write, the count or the loop ends
                            ' here. The current transaction is rolled back, and the function
                            ' returns False.
                            ocls.RollBack()
                        Finally
                            ocls.Close()
                        End Try
                    End If
                End If
            End If

            Return bolstatus
        End Function

        ''' <summary>
        ''' Forces a string to exactly 16 characters. Shorter input is padded on the right with
        ''' leading characters of a fixed pad string, and longer input is cut to its first 16
        ''' characters. For example, a 10-character input gets the pad's first 6 characters
        ''' appended, and a 20-character input keeps characters 1 to 16. Len treats Nothing as
        ''' length 0, so Nothing returns the whole pad.
        ''' </summary>
        Public Function makeString16Charlong(ByVal strValue1 As String) As String
            Try
                Dim strValue2 As String = "3713043789101130"
                If Len(strValue1) < 16 Then
                    ' 16 - Len(strValue1) is the number of pad characters needed. A 3-character
                    ' input takes the pad's first 13 characters.
                    makeString16Charlong = strValue1 & Left(strValue2, 16 - Len(strValue1))
                Else
                    makeString16Charlong = Left(strValue1, 16)
                End If
            Catch ex As Exception
                ' If anything throws here, the function returns its default, Nothing, after
                ' logging under "Startup".
                Call CreateLog(ex.Message, "Startup", "makeString16Charlong-error")
            End Try
        End Function

        ''' <summary>
        ''' Runs one statement straight against the tdsmain database on ServerName, without ConClass
        ''' and without a transaction. The connection string is built from the server name, the root
        ''' user, a fixed password literal and the port in Glb_SQLPortNo. The result is True only
        ''' when more than zero rows were affected. An exception from connecting or executing is
        ''' logged and gives False.
        ''' </summary>
        Function UpdateTableActivUser(ByVal str As String, ByVal ServerName As String) As Boolean
            UpdateTableActivUser = False
            Try
                ' The Using block disposes the connection on every exit, including when Open or
                ' the command throws, so no explicit Close is needed.
                Using Con As New MySqlConnection("Data Source=" & ServerName & ";User ID=root" & ";Password=" & "YOUR_DB_PASSWORD" & ";database=" & "tdsmain" & ";port = " & Glb_SQLPortNo)
                Con.Open()
                Dim Cmd As New MySqlCommand(str, Con)
                ' No transaction is begun, so this method issues no Commit or RollBack. The
                ' statement is not tied to any transaction opened by the other routines.
                Dim inNum As Integer = Cmd.ExecuteNonQuery
                If inNum > 0 Then
                    UpdateTableActivUser = True
                End If
                End Using
            Catch ex As Exception
                ' The log entry uses the tags "ADP Add Column in DB" and "UpdateTBL", not the
                ' method's own name, so look under those when searching the log for this method's
                ' failures.
                CreateLog(ex.Message, "ADP Add Column in DB", "UpdateTBL")
                UpdateTableActivUser = False
            End Try
        End Function

    End Class
End Class
