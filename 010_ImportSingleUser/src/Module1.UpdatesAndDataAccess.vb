' Brings company databases up to date and supplies the data-access helpers the rest of the module
' uses. UpdateSectionDescription and setNewHeadToSalary each build an ArrayList of SQL statements
' and pass it to ExecuteNonQueryTDS_MultipleNew, which runs the statements in order on a new MySQL
' connection built by ConnectionString. setNewHeadToSalary first gets row counts through
' GetDataSetALL, so it inserts only the salary heads that are missing. Reads go either to MySQL or
' to the Jet connection that ConnectTDScomp stores in pvt_connComp; GetDataset_Singleuser and
' GetDataset_LimitRecord rely on that connection being set up first. ConnectionString takes its
' server from GetServer and its port from Glb_Portno, which Getportno can fill from an ini file.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Collections
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports WebControl
Imports WebControlCS
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms

Partial Module Module1

    ''' <summary>
    ''' Rewrites description text in SectionDetail, sectionrate, detailoftaxded26 and
    ''' detailoftaxded27. Each statement matches the exact old text, so it changes only rows that
    ''' still hold that text, and running it again does nothing to rows already renamed. The
    ''' statements form chains and must stay in this order. For example, 'Payment of certain amounts
    ''' in cash' becomes '...(up to 30-06-2020)' at 34, then 'Cash withdrwals wef 1.9.19 ...' at 41,
    ''' then 'Cash withdrawal above 1 cr by filers ...' at 62. All of this happens in one call.
    ''' </summary>
    Private Sub UpdateSectionDescription(ByVal Fyear As Integer, ByVal NewDataBase_Comp As String)
        Try
            Dim AL As New ArrayList
            Dim StrSq As String
            ' Applies only to years 2020 and later, and only to SectionDetail.
            If Fyear >= 2020 Then
                StrSq = "update SectionDetail set Description='Foreign Remittance under LRS for Overseas Tour Package' where Description='Foreign Remittance under LTS for Overseas Tour Package' "
                AL.Add(StrSq)
                StrSq = "update SectionDetail set Description='Payment of Interest by Business trust to unit holder' where Description='Payment of Interest by Business trust to ex-unit holder' "
                AL.Add(StrSq)
                StrSq = "update SectionDetail set Description='Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year' where Description='Receipt against Sale of Goods(other than exports & those on which TDS /TCS already applicable) above 50 lacs in total by business with turnover above 10 cr in preceding year'"
                AL.Add(StrSq)
            End If
            ' Also limited to 2020 and later. Unlike the block above, the overseas tour rename
            ' here is applied to sectionrate as well as SectionDetail.
            If Fyear >= 2020 Then
                StrSq = "update SectionDetail set Description='Foreign Remittance under LRS for Overseas Tour package' where Description='Payment for Overseas Tour Package' "
                AL.Add(StrSq)
                StrSq = "update sectionrate set Description='Foreign Remittance under LRS for Overseas Tour package' where Description='Payment for Overseas Tour Package' "
                AL.Add(StrSq)
            End If
            ' From here on the statements run for every year. These three statements change the
            ' same wording in all three tables, so the tables stay in step.
            StrSq = "update SectionDetail set Description='Payment of certain amounts in cash(up to 30-06-2020)' where Description='Payment of certain amounts in cash'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded26 set SecDescription='Payment of certain amounts in cash(up to 30-06-2020)' where SecDescription='Payment of certain amounts in cash'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded27 set TaxSectionDetail='Payment of certain amounts in cash(up to 30-06-2020)' where TaxSectionDetail='Payment of certain amounts in cash'"
            AL.Add(StrSq)

            ' Matches the text that the group just above has written, so it must run after that
            ' group.
            StrSq = "update SectionDetail set Description='Cash withdrwals wef 1.9.19 from Banks etc by others (Above 1 cr)' where Description='Payment of certain amounts in cash(up to 30-06-2020)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded26 set SecDescription='Cash withdrwals wef 1.9.19 from Banks etc by others (Above 1 cr)' where SecDescription='Payment of certain amounts in cash(up to 30-06-2020)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded27 set TaxSectionDetail='Cash withdrwals wef 1.9.19 from Banks etc by others (Above 1 cr)' where TaxSectionDetail='Payment of certain amounts in cash(up to 30-06-2020)'"
            AL.Add(StrSq)

            ' Starts a second chain for the 1.7.20 above-1-cr wording. The group at 69 renames
            ' this result again.
            StrSq = "update SectionDetail set Description='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (Above 1 cr)' where Description='Cash withdrawals wef 1.7.20 from Banks etc.(Above 1 Cr.)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded26 set SecDescription='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (Above 1 cr)' where SecDescription='Cash withdrawals wef 1.7.20 from Banks etc.(Above 1 Cr.)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded27 set TaxSectionDetail='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (Above 1 cr)' where TaxSectionDetail='Cash withdrawals wef 1.7.20 from Banks etc.(Above 1 Cr.)'"
            AL.Add(StrSq)

            StrSq = "update SectionDetail set Description='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (20 lac- 1 cr)' where Description='Cash withdrawals wef 1.7.20 from Banks etc.(20 Lac-1 Cr.)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded26 set SecDescription='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (20 lac- 1 cr)' where SecDescription='Cash withdrawals wef 1.7.20 from Banks etc.(20 Lac-1 Cr.)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded27 set TaxSectionDetail='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (20 lac- 1 cr)' where TaxSectionDetail='Cash withdrawals wef 1.7.20 from Banks etc.(20 Lac-1 Cr.)'"
            AL.Add(StrSq)

            ' Third step of the chain begun at 34. A row that started as 'Payment of certain
            ' amounts in cash' ends with this text after one call.
            StrSq = "update SectionDetail set Description='Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19' where Description='Cash withdrwals wef 1.9.19 from Banks etc by others (Above 1 cr)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded26 set SecDescription='Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19' where SecDescription='Cash withdrwals wef 1.9.19 from Banks etc by others (Above 1 cr)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded27 set TaxSectionDetail='Cash withdrawal above 1 cr by filers from banks etc. wef 1.9.19' where TaxSectionDetail='Cash withdrwals wef 1.9.19 from Banks etc by others (Above 1 cr)'"
            AL.Add(StrSq)

            StrSq = "update SectionDetail set Description='Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20' where Description='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (Above 1 cr)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded26 set SecDescription='Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20' where SecDescription='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (Above 1 cr)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded27 set TaxSectionDetail='Cash withdrawal above 1 cr by non-filers from banks etc. wef 1.7.20' where TaxSectionDetail='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (Above 1 cr)'"
            AL.Add(StrSq)

            ' The new text contains an en dash rather than a hyphen. Any later statement that
            ' matches this text must use the same character.
            StrSq = "update SectionDetail set Description='Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20' where Description='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (20 lac- 1 cr)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded26 set SecDescription='Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20' where SecDescription='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (20 lac- 1 cr)'"
            AL.Add(StrSq)
            StrSq = "update detailoftaxded27 set TaxSectionDetail='Cash withdrawal 20 lac – 1 cr by non-filers from banks etc. wef 1.7.20' where TaxSectionDetail='Cash withdrawals wef 1.7.20 from Banks etc by certain non-filers (20 lac- 1 cr)'"
            AL.Add(StrSq)

            ' Statements that fail are logged inside ExecuteNonQueryTDS_MultipleNew, and the
            ' remaining statements still run. So issuceed shows whether the loop finished, not
            ' whether every rename succeeded.
            issuceed = ExecuteNonQueryTDS_MultipleNew(AL, Fyear, NewDataBase_Comp)
            AL = Nothing
        Catch ex As Exception
            ' The exception is logged and not rethrown, so the caller cannot tell that the update
            ' failed.
            CreateLog("Exception= " & ex.Message, "Module1", "UpdateSectionDescription")
        End Try
    End Sub
    ''' <summary>
    ''' Adds salary head rows to the individual table when they are missing. Each count query is
    ''' stored under a key, and GetDataSetALL returns one DataTable per key with that key as the
    ''' table name. The padded HeadName in each insert is exactly the text its count query matches,
    ''' so the next run finds the row and does not insert it again.
    ''' </summary>
    Private Function setNewHeadToSalary(ByVal Fyear As Integer, ByVal DatabaseComp As String) As Boolean
        Try
            Dim SqlTextTable As New Dictionary(Of String, String)
            Dim AL As New ArrayList
            ' Each check needs both the HeadName, including its leading spaces, and the ID to
            ' match. A row that has the ID but different text counts as missing. Keys must be
            ' unique, because Dictionary.Add throws on a duplicate key.
            SqlTextTable.Add("NPS", "select count(*) from individual where HeadName='                    Employer contribution to NPS' and ID = '36' ")
            SqlTextTable.Add("StockIAC", "select count(*) from individual where HeadName='                    Stock options allotted or transferred by employer being an eligible start() - up referred to in section 80 IAC' and ID = '130' ")
            SqlTextTable.Add("EmpContriAgniVeer", "select count(*) from individual where HeadName='                    Employer contribution in Agniveer Corpus Fund' and ID = '131' ")
            SqlTextTable.Add("VIA80CCH", "select count(*) from individual where HeadName='          Deduction Under Section 80CCH' and ID = '205'")
            SqlTextTable.Add("EmployerToPFNPS", "select count(*) from individual where HeadName='                    Contribution by employer to PF/NPS in excess of 7.5 Lakh' and ID = '133' ")
            SqlTextTable.Add("InterestOnPFNPS", "select count(*) from individual where HeadName='                    Interest on PF/NPS Contributed by employer in excess of 7.5 Lakh' and ID = '134' ")
            SqlTextTable.Add("Interestloan", "select count(*) from individual where HeadName='                    Interest on loan taken from Company' and ID = '135' ")
            'for changes in 24-25
            SqlTextTable.Add("SpecialAllowance", "select count(*) from individual where HeadName='                    Special Allowance' and ID = '150' ")
            SqlTextTable.Add("OverTime", "select count(*) from individual where HeadName='                    Over Time' and ID = '151' ")
            SqlTextTable.Add("ProductionIncentive", "select count(*) from individual where HeadName='                    Production Incentive' and ID = '152' ")
            SqlTextTable.Add("NoticePay", "select count(*) from individual where HeadName='                    Notice Pay' and ID = '153' ")
            SqlTextTable.Add("Otherspecialallowances", "select count(*) from individual where HeadName='                    Other special allowances under section 10(14)' and ID = '154' ")

            Dim Dt_Head As New DataSet
            ' If any query fails, GetDataSetALL logs the error and returns Nothing. The Tables
            ' access below then throws, the outer Catch logs it, and no heads are inserted.
            Dt_Head = GetDataSetALL(SqlTextTable, Fyear, DatabaseComp)
            ' For years before 2020 the count queries still run, but nothing is inserted.
            If Fyear >= 2020 Then
                If Dt_Head.Tables("NPS").Rows.Count > 0 Then
                    ' count(*) returns a single row whose value is compared as text. "0" means the
                    ' head is absent; "1" or more skips the insert.
                    If Dt_Head.Tables("NPS").Rows(0).Item(0).ToString.Trim = "0" Then
                        ' Each insert has a fixed ID and uid. The uids run from 732 to 743, one
                        ' per head, in the order of these blocks. Level-3 heads carry twenty
                        ' leading spaces in HeadName.
                        AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('36','                    Employer contribution to NPS','27','0','0','0','false','true','frmMultiple','','true','true','true','3','false','true',0,'true','false',732)")
                    End If
                End If
                If Dt_Head.Tables("StockIAC").Rows.Count > 0 Then
                    If Dt_Head.Tables("StockIAC").Rows(0).Item(0).ToString.Trim = "0" Then
                        AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('130','                    Stock options allotted or transferred by employer being an eligible start() - up referred to in section 80 IAC','29','0','0','0','false','true','frm4Columns','','true','false','false','3','false','false',0,'true','false',733)")
                    End If
                End If
                If Dt_Head.Tables("EmpContriAgniVeer").Rows.Count > 0 Then
                    If Dt_Head.Tables("EmpContriAgniVeer").Rows(0).Item(0).ToString.Trim = "0" Then
                        AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('131','                    Employer contribution in Agniveer Corpus Fund','27','0','0','0','false','true','frmMultiple','','true','true','true','3','false','true',0,'true','false',734)")
                    End If
                End If
                If Dt_Head.Tables("VIA80CCH").Rows.Count > 0 Then
                    If Dt_Head.Tables("VIA80CCH").Rows(0).Item(0).ToString.Trim = "0" Then
                        ' This head differs from the others in this method: level 2, under
                        ' ParentId 11, with ten leading spaces, form frmDed and a filled
                        ' HeadAlias.
                        AL.Add("Insert into individual(ID, HeadName, ParentId, Balance1, Balance2, Balance3, Clickable, Editable, FormToOpen, HeadAlias, IsAdd, MonthAuto, AllTaxable, `Level`, AddorLess, ShowBalance, chkState, setOff, carryForward, uid) values ('205','          Deduction Under Section 80CCH','11','0','0','0','false','true','frmDed','Deduction in respect of Employer contribution in Agniveer Corpus Fund','true','false','false','2','false','false',0,'true','false',735)")
                    End If
                End If
                If Dt_Head.Tables("EmployerToPFNPS").Rows.Count > 0 Then
                    If Dt_Head.Tables("EmployerToPFNPS").Rows(0).Item(0).ToString.Trim = "0" Then
                        AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('133','                    Contribution by employer to PF/NPS in excess of 7.5 Lakh','29','0','0','0','false','true','frm4Columns','','true','false','false','3','false','false',0,'true','false',736)")
                    End If
                End If
                If Dt_Head.Tables("InterestOnPFNPS").Rows.Count > 0 Then
                    If Dt_Head.Tables("InterestOnPFNPS").Rows(0).Item(0).ToString.Trim = "0" Then
                        AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('134','                    Interest on PF/NPS Contributed by employer in excess of 7.5 Lakh','29','0','0','0','false','true','frm4Columns','','true','false','false','3','false','false',0,'true','false',737)")
                    End If
                End If
                ' Nested inside the 2020 check, so the six heads below are added only for 2023 and
                ' later.
                If Fyear >= 2023 Then
                    If Dt_Head.Tables("Interestloan").Rows.Count > 0 Then
                        If Dt_Head.Tables("Interestloan").Rows(0).Item(0).ToString.Trim = "0" Then
                            AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('135','                    Interest on loan taken from Company','29','0','0','0','false','true','frm4Columns','','true','false','false','3','false','false',0,'true','false',738)")
                        End If
                    End If
                    ' Heads 150 to 154 all go under ParentId 28 and use frmMultiple.
                    If Dt_Head.Tables("SpecialAllowance").Rows.Count > 0 Then
                        If Dt_Head.Tables("SpecialAllowance").Rows(0).Item(0).ToString.Trim = "0" Then
                            AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('150','                    Special Allowance','28','0','0','0','false','true','frmMultiple','','true','false','false','3','false','false',0,'true','false',739)")
                        End If
                    End If
                    If Dt_Head.Tables("OverTime").Rows.Count > 0 Then
                        If Dt_Head.Tables("OverTime").Rows(0).Item(0).ToString.Trim = "0" Then
                            AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('151','                    Over Time','28','0','0','0','false','true','frmMultiple','','true','false','false','3','false','false',0,'true','false',740)")
                        End If
                    End If
                    If Dt_Head.Tables("ProductionIncentive").Rows.Count > 0 Then
                        If Dt_Head.Tables("ProductionIncentive").Rows(0).Item(0).ToString.Trim = "0" Then
                            AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('152','                    Production Incentive','28','0','0','0','false','true','frmMultiple','','true','false','false','3','false','false',0,'true','false',741)")
                        End If
                    End If
                    If Dt_Head.Tables("NoticePay").Rows.Count > 0 Then
                        If Dt_Head.Tables("NoticePay").Rows(0).Item(0).ToString.Trim = "0" Then
                            AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('153','                    Notice Pay','28','0','0','0','false','true','frmMultiple','','true','false','false','3','false','false',0,'true','false',742)")
                        End If
                    End If
                    If Dt_Head.Tables("Otherspecialallowances").Rows.Count > 0 Then
                        If Dt_Head.Tables("Otherspecialallowances").Rows(0).Item(0).ToString.Trim = "0" Then
                            AL.Add("Insert into individual(ID,HeadName,ParentId,Balance1,Balance2,Balance3,Clickable,Editable,FormToOpen,HeadAlias,IsAdd,MonthAuto,AllTaxable,`Level`,AddorLess,ShowBalance,chkState,setOff,carryForward,uid) values ('154','                    Other special allowances under section 10(14)','28','0','0','0','false','true','frmMultiple','','true','false','false','3','false','false',0,'true','false',743)")
                        End If
                    End If
                End If
            End If
            ' When every head already exists, no connection is opened.
            If AL.Count > 0 Then
                issuceed = ExecuteNonQueryTDS_MultipleNew(AL, Fyear, DatabaseComp)
            End If

        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "Module1", "setNewHeadToSalary")
        End Try
    End Function


    ''' <summary>
    ''' Opens a new MySQL connection into pvt_connmysql and fills a DataSet table named TableName
    ''' with the query result. The connection is opened before the Try, so an open failure reaches
    ''' the caller directly. A Fill failure also propagates, but only after Finally has closed the
    ''' connection.
    ''' </summary>
    Public Function GetDataset_Multiuser(ByVal sqlqry As String, ByVal TableName As String, ByVal DBName As String) As DataSet
        '**************************************************************
        'Purpose    : Get Dataset from SQL Statement in Dataset
        'Parameters : SQL Statement,TableName,Databasename
        'Returns    : DatSet 
        '**************************************************************
        Dim DS_Multiuser As New DataSet

        pvt_connmysql = New MySqlConnection(ConnectionString(DBName))
        pvt_connmysql.Open()
        pvt_comm_mysql = New MySqlCommand
        pvt_comm_mysql.Connection = pvt_connmysql
        pvt_comm_mysql.CommandType = CommandType.Text
        pvt_comm_mysql.CommandText = sqlqry
        DA_mysql = New MySqlDataAdapter(pvt_comm_mysql)
        Try
            ' The rows can then be read as DS_Multiuser.Tables(TableName).
            DA_mysql.Fill(DS_Multiuser, TableName)
        Finally
            If pvt_connmysql.State = ConnectionState.Open Then
                pvt_connmysql.Close()
            End If
        End Try
        pvt_comm_mysql = Nothing

        Return DS_Multiuser

    End Function

    ''' <summary>
    ''' Runs the query on pvt_connComp, so ConnectTDScomp must have set that connection up first.
    ''' The data adapter opens a closed connection for the Fill and closes it again afterwards, but
    ''' leaves an open one open.
    ''' </summary>
    Public Function GetDataset_Singleuser(ByVal sqlqry As String, ByVal Tablename As String) As DataSet
        Dim DS_Singleuser As New DataSet
        pvt_cmd = New OleDb.OleDbCommand
        pvt_cmd.Connection = pvt_connComp
        pvt_cmd.CommandText = sqlqry
        pvt_cmd.CommandType = CommandType.Text
        pvt_da = New OleDb.OleDbDataAdapter(pvt_cmd)
        Dim DS_Sing As New DataSet
        pvt_da.Fill(DS_Sing, Tablename)
        Return DS_Sing
    End Function

    ''' <summary>
    ''' The third Fill argument is a maximum row count, not an end index. StartRecord 10 with
    ''' EndRecord 5 returns source rows 10 to 14, counting from zero. The rows before StartRecord
    ''' are still read and then discarded.
    ''' </summary>
    Public Function GetDataset_LimitRecord(ByVal sqlqry As String, ByVal StartRecord As Integer, ByVal EndRecord As Integer, ByVal tablename As String) As DataSet
        Dim DS_LimitRecord As New DataSet
        pvt_cmd = New OleDb.OleDbCommand
        pvt_cmd.Connection = pvt_connComp
        pvt_cmd.CommandText = sqlqry
        pvt_cmd.CommandType = CommandType.Text
        pvt_da = New OleDb.OleDbDataAdapter(pvt_cmd)
        Dim Tds_DS As New DataSet
        pvt_da.Fill(Tds_DS, StartRecord, EndRecord, tablename)
        Return Tds_DS
    End Function

    ''' <summary>
    ''' Runs each dictionary query through its own adapter on one shared connection object, adding
    ''' one table per key to a single DataSet. On any exception it logs and ends without a Return,
    ''' so the caller gets Nothing rather than a partly filled DataSet.
    ''' </summary>
    Public Function GetDataSetALL(ByVal sqlText As Dictionary(Of String, String), ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        '**************************************************************
        'Purpose    : Get All Dtatable with specific table name 
        'Parameters : SQL Statement,TableName(key of Dictionary)
        '**************************************************************
        Dim sqltext1 As String = ""
        Try
            Dim conn As MySqlConnection = New MySqlConnection(ConnectionString(DatabaseName))

            Dim dt_TDScomp As New DataSet
            CreateLog("Start =1 ", "Module1", "GetDataTDSAB")
            For Each key In sqlText.Keys
                sqltext1 = sqlText(key)
                Dim da_sqlcmd = New MySqlDataAdapter(sqltext1, conn)
                ' Each adapter opens and closes the connection for its own Fill, so no explicit
                ' Open or Close is needed here.
                da_sqlcmd.Fill(dt_TDScomp, key)
            Next
            Return dt_TDScomp
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "Module1", "GetDataTDSAB")
        End Try
    End Function

    ''' <summary>
    ''' Runs every statement in AL in list order on one connection, reusing one command object.
    ''' There is no transaction, so statements that succeed stay applied even when later ones fail.
    ''' Open is outside the Try, so a connection failure throws to the caller. The result is True
    ''' once the loop ends, and False only if something outside the per-statement Try throws.
    ''' </summary>
    Public Function ExecuteNonQueryTDS_MultipleNew(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        '**************************************************************
        'Parameters : SQL Statement,Databasename
        'Returns    : Boolean
        '**************************************************************
        Dim cmd_BEGIN As MySqlCommand = New MySqlCommand  ''for mysql
        Dim conn As MySqlConnection = New MySqlConnection(ConnectionString(DatabaseName))
        Dim Temptable = FYear.ToString + DatabaseName.ToLower.Replace("tdscomp", "")

        ' A new connection always starts closed, so this check always opens it.
        If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If

        cmd_BEGIN.Connection = conn
        Try
            For i = 0 To AL.Count - 1
                ' AL holds Objects, which are converted implicitly to the String that CommandText
                ' needs.
                cmd_BEGIN.CommandText = AL(i)
                cmd_BEGIN.CommandType = CommandType.Text
                ' Each statement has its own Try, so a failing statement is logged and the loop
                ' moves on to the next one.
                Try
                    cmd_BEGIN.ExecuteNonQuery()
                Catch ex As Exception
                    CreateLog(ex.Message(), "Module1", "ExecuteNonQueryTDS_MultipleNew")
                End Try
            Next i
            CreateLog("Execution Done ", "Module1", "ExecuteNonQueryTDS_MultipleNew")

            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
            ExecuteNonQueryTDS_MultipleNew = True
        Catch ex As Exception
            CreateLog(ex.Message(), "Module1", "ExecuteNonQueryTDS_MultipleNew")
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
            ExecuteNonQueryTDS_MultipleNew = False

        End Try

        cmd_BEGIN = Nothing
        conn = Nothing
        CreateLog("End Call", "DBTransactionMySQL", "ExecuteNonQueryTDS_MultipleNew")
        Return ExecuteNonQueryTDS_MultipleNew
    End Function


    ''' <summary>
    ''' Runs a single non-query statement on a new connection and returns True if it completes. Any
    ''' failure, including failure to open the connection, is logged and gives False; the connection
    ''' is closed if it was open.
    ''' </summary>
    Public Function Execute_Multiuser_DataFile(ByVal SqlStr As String, DataFilePath As String, ByVal DatabaseName As String) As Boolean
        '**************************************************************
        'Purpose    : used for execution of Non Query Sql Statements like insert,delete etc 
        '           in a company database passed as Parameter
        'Parameters : SQL Statement,Databasename
        'Returns    : Boolean
        '**************************************************************
        CreateLog("Strat Call", "DBTransactionMySQL", "ExecuteNonQuery")
        ' A local result variable, initialised to True and set to False only in the Catch.
        Dim issuceed As Boolean = True
        Dim cmd_BEGIN As MySqlCommand = New MySqlCommand
        Dim conn As MySqlConnection = New MySqlConnection(ConnectionString(DatabaseName))
        Try
            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If
            CreateLog("conn.State = " & conn.State, "Module1", "ExecuteNonQuery")
            cmd_BEGIN.Connection = conn
            cmd_BEGIN.CommandText = SqlStr
            cmd_BEGIN.ExecuteNonQuery()
            CreateLog("Execution Done", "Module1", "ExecuteNonQuery")

            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If

            cmd_BEGIN = Nothing
            conn = Nothing
        Catch ex As Exception
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
            CreateLog(ex.Message(), "Module1", "ExecuteNonQuery")
            issuceed = False
        End Try
        CreateLog("End Call", "Module1", "ExecuteNonQuery")
        Return issuceed
    End Function

    ''' <summary>
    ''' Checks that the named database can be opened and, if so, stores its connection string in
    ''' Glb_ConStr. The transaction it begins is never committed before the connection is closed, so
    ''' no changes come from it. If Open fails, the Catch returns False and Glb_ConStr stays as it
    ''' was.
    ''' </summary>
    Public Function Connect_Multiuser(ByVal DBName As String, ByVal Path As String) As Boolean
        '**************************************************************
        'Purpose    : Connect with specific Company Data
        'Parameters : DBName,Databasepath
        'Returns    : Boolean
        '**************************************************************
        Try

            pvt_connmysql = New MySqlConnection(ConnectionString(DBName))
            pvt_connmysql.Open()
            pvt_transmysql = pvt_connmysql.BeginTransaction()
            Connect_Multiuser = True

            Glb_ConStr = ConnectionString(DBName)
            If pvt_connmysql.State = ConnectionState.Open Then
                pvt_connmysql.Close()
            End If
            pvt_connmysql = Nothing
            Return True
        Catch ex As Exception
            Connect_Multiuser = False
        End Try

    End Function

    ''' <summary>
    ''' Builds the MySQL connection string that every MySQL method here uses, so changing the host,
    ''' port or account here changes it for all of them. With DBName "tdscomp1" and port "3306", it
    ''' starts "Server= localhost;Port=3306;Database=tdscomp1;". Each database name gives a
    ''' different string, so each gets its own pool, capped at 100 connections.
    ''' </summary>
    Public Function ConnectionString(ByVal DBName As String) As String
        '**************************************************************
        'Purpose    : Make Connection String for connect Database 
        'Parameters : Databasename
        'Returns    : Connection string
        '**************************************************************
        Dim ConStr As String = ""
        Dim v_Server As String = ""
        Dim v_Port As String = ""

        ' GetServer returns "localhost" whatever path it is given. The port comes from Glb_Portno,
        ' which must be set before this is called.
        v_Server = GetServer(Glb_TDSPath)
        v_Port = Glb_Portno
        Dim pass As String = "YOUR_DB_PASSWORD"
        Dim userId As String = "root"

        ConStr = "Server= " + v_Server & ";Port=" & v_Port & ";Database=" & DBName & ";UID=" & userId & ";Password=" & pass & ";max pool size = 100;"

        Return ConStr
    End Function
    ''' <summary>
    ''' Reads the MySQL port from the first line of Settings\MySqlPort.ini under TDSPath. If the
    ''' file is missing, or its first line is empty or only spaces, it falls back to "3306". A file
    ''' holding " 3307 " gives "3307". If an exception occurs, the empty Catch lets the function end
    ''' and return Nothing.
    ''' </summary>
    Public Function Getportno(ByVal TDSPath As String) As String
        '**************************************************************
        'Purpose    : Get Port no. from MySqlPort.ini file
        'Parameters : TDSPath
        'Returns    : Port no
        '**************************************************************
        Try
            Dim portno As String = ""
            Dim FileName As String = TDSPath & "\Settings\MySqlPort.ini"
            If System.IO.File.Exists(FileName) Then
                Dim myStreamReader As New StreamReader(FileName)
                portno = myStreamReader.ReadLine()
                myStreamReader.Close()
                myStreamReader.Dispose()
                ' ReadLine returns Nothing for an empty file, so the null check comes before Trim.
                If portno Is Nothing OrElse portno.Trim = "" Then
                    portno = "3306"
                End If
            Else
                portno = "3306"
            End If

            Return Trim(portno)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns "localhost" regardless of TDSPath.
    ''' </summary>
    Public Function GetServer(ByVal TDSPath As String) As String
        '**************************************************************
        'Purpose    : Get Server Name
        'Returns    : server name
        '**************************************************************
        Dim ServerName As String
        Try
            ServerName = "localhost"

            Return ServerName
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Function


    ''' <summary>
    ''' Opens a Jet OLE DB 4.0 connection to the database file at Path and keeps it in pvt_connComp,
    ''' the connection GetDataset_Singleuser and GetDataset_LimitRecord read from. Returns False on
    ''' any failure, such as a missing file or a wrong password.
    ''' </summary>
    Public Function ConnectTDScomp(ByVal Path As String) As Boolean
        '**************************************************************
        'Purpose    : For Connection of TDScomp 
        'Parameters : Path
        'Returns    : Boolean
        '**************************************************************
        Try
            pvt_connComp = New OleDb.OleDbConnection()
            Dim tdsCompPath As String = "Provider=Microsoft.Jet.OLEDB.4.0;user id=admin;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Data Source=" & Path
            pvt_connComp.ConnectionString = tdsCompPath
            pvt_connComp.Open()
            ConnectTDScomp = True
        Catch ex As Exception
            ConnectTDScomp = False
        End Try
    End Function

    ''' <summary>
    ''' Removes square brackets from a column name, so "[Emp Name]" becomes "Emp Name".
    ''' </summary>
    Public Function StrFormt(ByVal str_Renamed As String) As String
        '**************************************************************
        'Purpose    : This function is used to modify the database teble Column Name after formatting 
        'Parameters : Column Name
        'Returns    : After Formatting the Column name
        'Date       : 13, March. 2007
        'Algorithm  : Return Replace(Replace(Str, "[", ""), "]", "")
        '**************************************************************
        Try
            str_Renamed = Replace(str_Renamed, "[", "")
            str_Renamed = Replace(str_Renamed, "]", "")
            Return str_Renamed
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Converts a field value to text. DBNull and Nothing become a single space, not an empty
    ''' string. Booleans become "1" or "0". Strings and dates go through CStr.
    ''' </summary>
    Public Function NullCheckString(ByVal NewVal As Object) As String
        '**************************************************************
        'Purpose    : Check the Date is Null or not and Convert Data to string after checking null
        'Parameters : Date
        'Returns    : String
        '**************************************************************
        If TypeOf NewVal Is System.DBNull OrElse NewVal Is Nothing Then
            Return " "
        ElseIf TypeOf NewVal Is String Then
            Return CStr(NewVal)
        ElseIf TypeOf NewVal Is Date Then
            Return CStr(NewVal)
        ElseIf TypeOf NewVal Is Boolean Then
            ' NewVal is an Object, so this comparison is resolved at run time against the boxed
            ' Boolean.
            If NewVal = True Then
                Return "1"
            Else
                Return "0"
            End If
        Else
            ' Str puts a leading space before non-negative numbers, so 5 gives " 5" while -5 gives
            ' "-5".
            Return Str(NewVal)
        End If
    End Function

    ''' <summary>
    ''' Applies the xpColor back colour to the controls in frm, which must be enumerable as
    ''' controls. The loop does not recurse, so controls inside a GroupBox are not reached through
    ''' it. Buttons also get bold underlined text. A label named LBLHELP, in any case, is skipped.
    ''' </summary>
    Public Sub formcolor(ByRef frm As Object)
        '**************************************************************
        'Purpose    : To Color the form and set the properties like backcolor, font of the form 
        '**************************************************************

        Dim ctrl As Control
        ' Any error in a statement skips that statement and carries on with the next. A control
        ' that rejects a property therefore keeps its other settings.
        On Error Resume Next
        For Each ctrl In frm
            If (TypeOf ctrl Is Form) Or (TypeOf ctrl Is GroupBox) Or (TypeOf ctrl Is CheckBox) Or (TypeOf ctrl Is Button) Or (TypeOf ctrl Is Label) Or (TypeOf ctrl Is RadioButton) Then
                ' UCase makes the name check case-insensitive. Because And is used rather than
                ' AndAlso, both sides are always evaluated.
                If (TypeOf ctrl Is Label And UCase(ctrl.Name) = "LBLHELP") Then
                    GoTo NextControl
                Else
                    If TypeOf ctrl Is Button Then
                        ctrl.BackColor = System.Drawing.ColorTranslator.FromOle(xpColor())
                        ' Bold plus Underline combines the two style flags (1 + 4 = 5). The new
                        ' font keeps the old family and size, and the style replaces the old one
                        ' rather than adding to it.
                        ctrl.Font = New System.Drawing.Font(ctrl.Font, FontStyle.Bold + FontStyle.Underline)

                    Else
                        ctrl.BackColor = System.Drawing.ColorTranslator.FromOle(xpColor())
                    End If
                End If
            End If
NextControl:
        Next
    End Sub


End Module
