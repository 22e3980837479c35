' Builds batches of MySQL statements, each wrapped in a strSQL element under a CreateDB root, and
' runs each batch over one ConClass connection inside one transaction. Three private builders
' return these XML strings: one holds CREATE TABLE statements whose storage engine follows
' Glb_IsMyISAM, and two hold seed rows for the BankStates and StateCode tables. CreateTables
' parses the table builder's output. InsertStatements parses whatever XML text the caller passes,
' which is the format the seed builders produce. Both execute every non-blank statement in
' document order, commit only when all of them succeed, roll back on any exception, and report the
' outcome only through their Boolean result. The seed rows need their tables to exist, so
' CreateTables has to succeed before those inserts are run against the same database.
Option Strict Off
Option Explicit On

Imports MySql.Data.MySqlClient
Imports System.Xml
Imports System.Xml.XPath
Imports System.Math
Imports System.Text

Partial Public Class clsDALC

#Region "Database_Setup"
    Partial Public Class Database_Setup

        ''' <summary>
        ''' Returns 35 single-column inserts into BankStates, in the order listed, which is
        ''' alphabetical only up to WEST BENGAL. None of the names contains an ampersand or "&lt;",
        ''' so no entity escaping is needed for LoadXml.
        ''' </summary>
        Private Function GetBankState() As String
            Dim strSQLStatements As New StringBuilder
            With strSQLStatements
                .AppendLine("<CreateDB>")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('ANDAMAN AND NICOBAR')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('ANDHRA PRADESH')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('BIHAR')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('CHANDIGARH')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('CHHATTISGARH')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('DADRAANDNAGAR HAVELI')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('DAMAN AND DIU')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('DELHI')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('GOA')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('GUJARAT')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('HARYANA')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('HIMACHAL PRADESH')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('JAMMU AND KASHMIR')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('JHARKHAND')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('KARNATAKA')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('KERALA')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('LAKSHADWEEP')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('MADHYA PRADESH')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('MAHARASHTRA')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('ORISSA')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('PONDICHERRY')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('PUNJAB')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('RAJASTHAN')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('SIKKIM')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('TAMIL NADU')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('UTTAR PRADESH')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('UTTARANCHAL')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('WEST BENGAL')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('NAGALAND')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('ARUNACHAL PRADESH')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('ASSAM')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('MEGHALAYA')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('MIZORAM')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('TRIPURA')</strSQL> ")
                .AppendLine("<strSQL>Insert into BankStates(StateName) values ('MANIPUR')</strSQL> ")

                ' The closing root tag is required. Without it LoadXml throws inside the caller's
                ' Try, the transaction is rolled back before any statement runs, and the caller
                ' returns False.
                .AppendLine("</CreateDB>")
            End With
            Return strSQLStatements.ToString
        End Function
        ''' <summary>
        ''' Returns 36 inserts into StateCode, with codes 1 through 35 in sequence and then 99. The
        ''' StateCode column is a double, so a literal such as 99 is stored as the number 99.
        ''' </summary>
        Private Function GetStateCode() As String
            Dim strSQLStatements As New StringBuilder
            With strSQLStatements
                .AppendLine("<CreateDB>")
                ' "&amp;" is required because the text is parsed as XML; InnerText turns it back
                ' into "&", so this row stores 'ANDAMAN & NICOBAR ISLANDS'. A bare "&" or "<"
                ' would make LoadXml throw before any statement runs.
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(1,'ANDAMAN &amp; NICOBAR ISLANDS')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(2,'ANDHRA PRADESH')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(3,'ARUNACHAL PRADESH')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(4,'ASSAM')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(5,'BIHAR')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(6,'CHANDIGARH')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(7,'DADRA &amp; NAGAR HAVELI')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(8,'DAMAN &amp; DIU')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(9,'DELHI')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(10,'GOA')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(11,'GUJARAT')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(12,'HARYANA')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(13,'HIMACHAL PRADESH')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(14,'JAMMU &amp; KASHMIR')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(15,'KARNATAKA')</strSQL>")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(16,'KERALA')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(17,'LAKHSWADEEP')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(18,'MADHYA PRADESH')</strSQL>")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(19,'MAHARASHTRA')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(20,'MANPUR')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(21,'MEGHALAYA')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(22,'MIZORAM')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(23,'NAGALAND')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(24,'ORISSA')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(25,'PONDICHERRY')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(26,'PUNJAB')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(27,'RAJASTHAN')</strSQL>")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(28,'SIKKIM')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(29,'TAMILNADU')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(30,'TRIPURA')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(31,'UTTAR PRADESH')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(32,'WEST BENGAL')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(33,'CHHATISHGARH')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(34,'UTTARANCHAL')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(35,'JHARKHAND')</strSQL> ")
                .AppendLine("<strSQL>insert into StateCode(StateCode,StateName)values(99,'ANY OTHER STATE')</strSQL> ")

                .AppendLine("</CreateDB>")
            End With
            Return strSQLStatements.ToString
        End Function
        ''' <summary>
        ''' Returns CREATE TABLE statements for 14 tables in one unbroken string. Append is used
        ''' without line breaks because the XML parser does not need them. The space after each
        ''' closing strSQL tag lies between elements, so it never becomes part of a statement's
        ''' InnerText.
        ''' </summary>
        Private Function GetTables() As String
            Dim strSQLStatements As New StringBuilder

            With strSQLStatements

                .Append("<CreateDB>")

                ' The engine clause is chosen when this string is built. If Glb_IsMyISAM is True
                ' the text ends "ENGINE=MyISAM", otherwise "ENGINE=INNODB". IIf returns Object,
                ' which Option Strict Off lets concatenate as a string.
                .Append("<strSQL>Create Table BankData ( BankAddress varchar(255) NOT NULL default '' , BankCity varchar(255) NOT NULL default '' ," & _
                        "BankCode double NOT NULL default 0 , BankName varchar(255) NOT NULL default '' , BankRegion varchar(255) NOT NULL default '' ," & _
                        "BankState varchar(255) NOT NULL default '' , BankType varchar(255) NOT NULL default '' , Branch varchar(255) NOT NULL default '' ," & _
                        "SerialNo double NOT NULL default 0 ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                .Append("<strSQL>Create Table BankNames ( BankState varchar(255) NOT NULL default '' , NameofBank varchar(255) NOT NULL default '' ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                .Append("<strSQL>Create Table BankStates ( StateName varchar(255) NOT NULL default '' ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                .Append("<strSQL>Create Table CompanyType ( CType varchar(255) NOT NULL default '' ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                ' The quoted DEFAULT '0' on the double columns is converted by MySQL to the number
                ' 0. IsCompDel, Flag1 and ResPan lack NOT NULL, so they can hold NULL, and Flag1
                ' starts as NULL when not given.
                .Append("<strSQL>CREATE TABLE  mstcompany (  `AssesseeCode` varchar(255) NOT NULL DEFAULT '',  `AYearFrom` double NOT NULL DEFAULT '0',  `AYearTo` double NOT NULL DEFAULT '0',  `Block1` varchar(255) NOT NULL DEFAULT '',  `Build2` varchar(255) NOT NULL DEFAULT '',  `chkOrgAddChange` varchar(255) NOT NULL DEFAULT '',  `chkRespAddChange` varchar(255) NOT NULL DEFAULT '',  `DisplayName` varchar(255) NOT NULL DEFAULT '',  `Email` varchar(255) NOT NULL DEFAULT '',  `FaxNo` varchar(255) NOT NULL DEFAULT '',  `FinancialYear` double NOT NULL DEFAULT '0',  `id` double NOT NULL DEFAULT '0',  `OrgCode` varchar(255) NOT NULL DEFAULT '',  `OrgName` varchar(255) NOT NULL DEFAULT '',  `OrgType` varchar(255) NOT NULL DEFAULT '',  `PANNo` varchar(255) NOT NULL DEFAULT '',  `PANWard` varchar(255) NOT NULL DEFAULT '',  `Password` varchar(255) NOT NULL DEFAULT '',  `Pincode` varchar(255) NOT NULL DEFAULT '',  `PostOffice3` varchar(255) NOT NULL DEFAULT '',  `RespAddress1` varchar(255) NOT NULL DEFAULT '',  `RespAddress2` varchar(255) NOT NULL DEFAULT '',  `RespAddress3` varchar(255) NOT NULL DEFAULT '',  `RespAddress4` varchar(255) NOT NULL DEFAULT '',  `RespAddress5` varchar(255) NOT NULL DEFAULT '',  `RespDesignation` varchar(255) NOT NULL DEFAULT '',  `RespFatherName` varchar(255) NOT NULL DEFAULT '',  `RespFaxNo` varchar(255) NOT NULL DEFAULT '',  `RespName` varchar(255) NOT NULL DEFAULT '',  `RespPincode` varchar(255) NOT NULL DEFAULT '',  `RespState` varchar(255) NOT NULL DEFAULT '',  `RespTelePhone` varchar(255) NOT NULL DEFAULT '',  `State` varchar(255) NOT NULL DEFAULT '',  `Status` varchar(255) NOT NULL DEFAULT '',  `SubDivi4` varchar(255) NOT NULL DEFAULT '',  `TANNo` varchar(255) NOT NULL DEFAULT '',  `TANWard` varchar(255) NOT NULL DEFAULT '',  `TelePhone` varchar(255) NOT NULL DEFAULT '',  `Town` varchar(255) NOT NULL DEFAULT '',  `UserName` varchar(255) NOT NULL DEFAULT '',  `UserStatus` double NOT NULL DEFAULT '0',  `WhetherTDSAss` varchar(255) NOT NULL DEFAULT '',  `IsCompDel` double DEFAULT '0',  `Flag1` double DEFAULT NULL,  `ResPan` varchar(11) DEFAULT '',  `ITDPassword` varchar(255) NOT NULL DEFAULT '',  `BSRDvision` varchar(75)  NOT NULL DEFAULT '') ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                .Append("<strSQL>Create Table StateCode ( StateCode double NOT NULL default 0 , StateName varchar(255) NOT NULL default '' ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                .Append("<strSQL>Create Table TinAgents ( Address varchar(255) NOT NULL default '' , City varchar(255) NOT NULL default '' , EMail varchar(255) NOT NULL default '' , Facilitator varchar(255) NOT NULL default '' ," & _
                        "Fax varchar(255) NOT NULL default '' , InCharge varchar(255) NOT NULL default '' , Pin double NOT NULL default 0 , State varchar(255) NOT NULL default '' , Telephone varchar(255) NOT NULL default '' ," & _
                        "TfcBranchCode double NOT NULL default 0 ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                .Append("<strSQL>Create Table UserData ( CompanyCode varchar(255) NOT NULL default '' , Password varchar(255) NOT NULL default '' , UserName varchar(255) NOT NULL default '' ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                .Append("<strSQL>Create Table Executeevent(ID Double Not null default 0,Eventtype varchar(255) NOT NULL default '',param1 varchar(255) NOT NULL default '', Executed varchar(25) NOT NULL default '') ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                .Append("<strSQL>Create Table usermaster(username varchar(255) ,pwd varchar(255)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL> ")

                ' The tdsmain qualifier places this table and the next three in the tdsmain
                ' schema, whatever database the connection was opened for, so that schema must
                ' already exist or the statement fails. The unqualified tables above go to the
                ' connection's current database.
                .Append("<strSQL>CREATE TABLE tdsmain.activeuser ( ID double default NULL, Computername varchar(75) default NULL, Noofuser double default NULL ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " DEFAULT CHARSET=latin1;</strSQL> ")

                .Append("<strSQL>CREATE TABLE tdsmain.ministry ( Code varchar(3) default NULL, MinistryName varchar(100) default NULL ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " DEFAULT CHARSET=latin1;</strSQL> ")

                .Append("<strSQL>CREATE TABLE tdsmain.mstcompanyext ( OrgCode varchar(10) default NULL, MinistryCode varchar(4) default NULL, PAOCode varchar(22) default NULL, DDOCode varchar(22) default NULL, PAORegiNo varchar(9) default NULL, DDORegiNo varchar(12) default NULL, Other1 varchar(50) default NULL, Other2 varchar(50) default NULL, Other3 varchar(50) default NULL, STD varchar(10) default NULL, RespSTD varchar(10) default NULL ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " DEFAULT CHARSET=latin1;</strSQL> ")

                .Append("<strSQL>CREATE TABLE tdsmain.userloginfo ( serialno int(10) unsigned default NULL, Systemname varchar(85) default NULL, username varchar(45) default NULL, Passwords varchar(45) default NULL, logintime varchar(145) default NULL, logouttime varchar(145) default NULL ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " DEFAULT CHARSET=latin1;</strSQL> ")

                .Append("</CreateDB>")

            End With

            Return strSQLStatements.ToString
        End Function

        ''' <summary>
        ''' Runs caller-supplied statements and returns True only after Commit. Every other path
        ''' returns the Boolean default, False: no connection, Open failing, BeginTransaction
        ''' failing, or any exception. The input must be well-formed XML, so "&amp;" and "&lt;"
        ''' inside SQL text must be written as entities.
        ''' </summary>
        Public Function InsertStatements(ByVal strXml As String, ByVal DatabaseName As String) As Boolean

            Dim Con As New ConClass(DatabaseName)
            Dim strSqlstatement As String
            ' The counter is a Double. Under Option Strict Off it is converted implicitly to the
            ' integer index that XmlNodeList expects.
            Dim icounter As Double
            Dim cmd As MySqlCommand

            ' These early exits happen before the Try, so nothing is rolled back. Only the
            ' BeginTransaction failure needs an explicit Close, because by then Open has
            ' succeeded.
            If Con.IsConnectionExist = False Then Exit Function

            If Con.Open = False Then Exit Function
            If Con.BeginTransaction = False Then
                Con.Close()
                Exit Function
            End If

            Try

                Dim DatabaseCreation As New XmlDocument
                ' With no resolver, LoadXml does not fetch external DTDs or entities that the
                ' caller's text may reference.
                DatabaseCreation.XmlResolver = Nothing
                DatabaseCreation.LoadXml(strXml)
                Dim SQLstatements As XmlNodeList
                ' GetElementsByTagName matches strSQL at any depth and keeps document order, so
                ' statements run in the order they are written. The root element's name is never
                ' checked.
                SQLstatements = DatabaseCreation.GetElementsByTagName("strSQL")

                For icounter = 0 To SQLstatements.Count - 1
                    ' InnerText decodes entities, so "&amp;" reaches MySQL as "&". The VB Trim
                    ' strips only leading and trailing spaces, and an element holding nothing but
                    ' spaces is skipped by the length test.
                    strSqlstatement = Trim(SQLstatements(icounter).InnerText)
                    If strSqlstatement.Length > 0 Then
                        ' A fresh command is built for each statement and carries only text and
                        ' type. Con.ExecuteNonQuery is what runs it for this connection.
                        cmd = New MySqlCommand
                        cmd.CommandText = strSqlstatement
                        cmd.CommandType = CommandType.Text
                        Con.ExecuteNonQuery(cmd)
                    End If
                Next icounter

                ' Commit is reached only after the last statement has executed. If statement n
                ' throws, statements 1 to n-1 are left to RollBack, which can undo rows only in
                ' transactional tables such as InnoDB; rows in MyISAM tables stay.
                Con.Commit()
                InsertStatements = True

            Catch ex As Exception
                ' The exception is swallowed, so the caller sees only False and gets no message
                ' about which statement failed.
                Con.RollBack()

            Finally
                ' Close runs on both the success and the failure path, after Commit or RollBack.
                Con.Close()
            End Try

        End Function

        ''' <summary>
        ''' Follows the same open, transaction, execute and commit sequence as InsertStatements, but
        ''' it parses the fixed batch from GetTables. It must succeed before the BankStates and
        ''' StateCode seed inserts, since those tables are created here.
        ''' </summary>
        Public Function CreateTables(ByVal strXml As String, ByVal DatabaseName As String) As Boolean

            Dim Con As New ConClass(DatabaseName)
            Dim strSqlstatement As String
            Dim icounter As Double
            Dim cmd As MySqlCommand

            If Con.IsConnectionExist = False Then Exit Function

            If Con.Open = False Then Exit Function
            If Con.BeginTransaction = False Then
                Con.Close()
                Exit Function
            End If

            Try

                Dim DatabaseCreation As New XmlDocument
                ' GetTables is rebuilt on every call, so the engine reflects Glb_IsMyISAM at that
                ' moment. The generated text contains no entities or DTD, so it parses as is.
                DatabaseCreation.LoadXml(GetTables)
                Dim SQLstatements As XmlNodeList
                SQLstatements = DatabaseCreation.GetElementsByTagName("strSQL")

                ' The statements have no IF NOT EXISTS. If a table already exists, its CREATE
                ' TABLE throws, the loop stops there, the tables after it are not created, and the
                ' method returns False.
                For icounter = 0 To SQLstatements.Count - 1
                    strSqlstatement = Trim(SQLstatements(icounter).InnerText)
                    If strSqlstatement.Length > 0 Then
                        cmd = New MySqlCommand
                        cmd.CommandText = strSqlstatement
                        cmd.CommandType = CommandType.Text
                        Con.ExecuteNonQuery(cmd)
                    End If
                Next icounter

                Con.Commit()
                CreateTables = True

            Catch ex As Exception
                ' MySQL commits implicitly around each CREATE TABLE, so tables created before the
                ' failing statement remain after this RollBack. Running the batch again then fails
                ' at the first of those tables.
                Con.RollBack()

            Finally
                ' The connection is closed whether the batch committed or rolled back.
                Con.Close()

            End Try


        End Function
    End Class
#End Region
End Class
