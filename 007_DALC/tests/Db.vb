' Test setup: points the data layer at the MariaDB on this machine through its own setting
' (Config\Config.xml under the start-up folder) and makes the databases the tests read.
Public Module Db
    Public Const Comp As String = "tdscomp_dalct"
    Public Const FYear As Integer = 2024
    Private ReadOnly Gate As New Object
    Private Ready As Boolean

    Public Sub Prepare()
        SyncLock Gate
            DALC_GlobalVar.ConnectionType = 1
            If Ready Then Return
            ' With MONO_IOMAP=all the code's "\Config\Config.xml" is this file.
            Dim config As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "Config", "Config.xml")
            If Not File.Exists(config) Then
                Directory.CreateDirectory(Path.GetDirectoryName(config))
                File.WriteAllText(config, "<?xml version=""1.0"" encoding=""utf-8"" ?><TDSConfig><ServerName>127.0.0.1</ServerName></TDSConfig>")
            End If
            Run("", "CREATE DATABASE IF NOT EXISTS " & Comp, "CREATE DATABASE IF NOT EXISTS TdsMain", "CREATE DATABASE IF NOT EXISTS tdsstaging")
            Run(Comp, "DROP TABLE IF EXISTS ProfessionalTax, HeadsTotal, mstEmployee",
                "Create Table ProfessionalTax ( Apr double NOT NULL default 0 , AssesseeID double NOT NULL default 0 , Aug double NOT NULL default 0 , Decc double NOT NULL default 0 , EndDate double NOT NULL default 0 , Feb double NOT NULL default 0 , HeadId double NOT NULL default 0 , Jan double NOT NULL default 0 , Jul double NOT NULL default 0 , Jun double NOT NULL default 0 , Mar double NOT NULL default 0 , May double NOT NULL default 0 , Nov double NOT NULL default 0 , Oct double NOT NULL default 0 , Sep double NOT NULL default 0 , StartDate double NOT NULL default 0 , TaxByEmployer double NOT NULL default 0 , Tot double NOT NULL default 0 )",
                "Create Table HeadsTotal ( AEndDate double NOT NULL default 0 , AssesseeId double NOT NULL default 0 , AStartDate double NOT NULL default 0 , FEndDate double NOT NULL default 0 , FStartDate double NOT NULL default 0 , HeadExempted double NOT NULL default 0 , HeadId double NOT NULL default 0 , HeadTaxable double NOT NULL default 0 , HeadTotal double NOT NULL default 0 )")
            Run(Comp, "DROP TABLE IF EXISTS mstParty, mstPartyExt, salarydeducteeonly", TableFor(New Entity_mstParty, "mstParty"), TableFor(New Entity_mstPartyExt, "mstPartyExt"),
                TableFor(New mstEmployee, "mstEmployee"), Schema("salarydeducteeonly"), "DROP TABLE IF EXISTS importquerydetail", Schema("importquerydetail"),
                "INSERT INTO importquerydetail (QueryType, PackageName, Query) VALUES ('26Q', 'Books', 'SELECT ''#TAN#'' AS Tan, COUNT(*) AS N FROM HeadsTotal')")
            ' TdsMain and tdsstaging are shared with the other parts: tables are made only if absent.
            Run("TdsMain", "CREATE TABLE IF NOT EXISTS StateCode ( StateCode double NOT NULL default 0 , StateName varchar(255) NOT NULL default '' )",
                TableFor(New mstCompany, "IF NOT EXISTS mstCompany"), "ALTER TABLE mstCompany ADD COLUMN IF NOT EXISTS IsCompDel double NOT NULL default 0", TableFor(New MstCompanyExt, "IF NOT EXISTS MstCompanyExt"),
                "DELETE FROM StateCode WHERE StateName = 'DALC Test State'", "INSERT INTO StateCode (StateCode, StateName) VALUES (97, 'DALC Test State')",
                "DELETE FROM mstCompany WHERE OrgCode = '_dalct' OR TANNo = 'PNED97002E'", "INSERT INTO mstCompany (id, OrgCode, TANNo, FinancialYear, IsCompDel) VALUES (0, '_dalct', 'PNED97001E', " & FYear & ", 0)")
            Run("tdsstaging", "CREATE TABLE IF NOT EXISTS `tds_24Deductee` (`ID` bigint(20) NOT NULL AUTO_INCREMENT,  `EmployeeName` varchar(500) DEFAULT '',  `PAN` varchar(250) DEFAULT '', `Tan` varchar(250) DEFAULT '',  `Fyear` int(11) DEFAULT '0',    `DateofPayment` int(11) DEFAULT '0', `DateofDeduction` int(11) DEFAULT '0',  `GrossAmount` decimal(18, 2) DEFAULT '0.00',`TDS` decimal(18, 2) DEFAULT '0.00',`Surcharge` decimal(18, 2) DEFAULT '0.00',`ECess` decimal(18, 2) DEFAULT '0.00',`TotalTaxDeducted` decimal(18, 2) DEFAULT '0.00',`TotalTaxDeposited` decimal(18, 2) DEFAULT '0.00',`ChallanNo` varchar(250) DEFAULT '',`DateofDeposit` int(11) DEFAULT '0', `DocumentNo` varchar(250) DEFAULT '',  `IsModified` varchar(250) DEFAULT '',  `IsSuccess` int(10) DEFAULT '0',  `IsCompleted` int(10) DEFAULT '0',  `ErrorMsg` varchar(250) DEFAULT '',  `ModifyDate` datetime DEFAULT NULL,  PRIMARY KEY(`ID`))",
                "DELETE FROM tds_24Deductee WHERE Tan = 'PNED97001E'")
            Ready = True
        End SyncLock
    End Sub

    ' A table with one column a field of the row class, in the class's own order and names.
    Private Function TableFor(ByVal row As Entity_BaseClass, ByVal name As String) As String
        Dim columns As New List(Of String)
        row.InitPos()
        Do
            Dim text As Boolean = row.CurrObjOleDataType() = OleDb.OleDbType.VarChar OrElse row.CurrObjOleDataType() = OleDb.OleDbType.VarWChar OrElse row.CurrObjOleDataType() = OleDb.OleDbType.WChar OrElse row.CurrObjOleDataType() = OleDb.OleDbType.BSTR OrElse TypeOf row.CurrObjVal() Is String
            columns.Add(If(row.GetObjName() = "Dec", "Decc", row.GetObjName()) & If(text, " varchar(255) NOT NULL default ''", " double NOT NULL default 0"))
        Loop While row.MoveNext() AndAlso row.GetObjName() <> ""
        Return "CREATE TABLE " & name & " (" & String.Join(", ", columns) & ")"
    End Function

    Private Function Schema(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", name & ".sql"))
    End Function

    Public Sub Run(ByVal database As String, ByVal ParamArray statements As String())
        Using conn As New MySqlConnection("Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;" & If(database = "", "", "Database=" & database & ";"))
            conn.Open()
            For Each sql As String In statements
                Using cmd As New MySqlCommand(sql, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function Scalar(ByVal database As String, ByVal sql As String, ByVal ParamArray values As Object()) As Object
        Using conn As New MySqlConnection("Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;Database=" & database)
            conn.Open()
            Using cmd As New MySqlCommand(sql, conn)
                For i As Integer = 0 To values.Length - 1 : cmd.Parameters.AddWithValue("@" & i, values(i)) : Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
