' Test setup: points the data layer at the MariaDB on this machine through its own setting
' (Config\Config.xml under the start-up folder) and makes the databases the tests read, the
' company database with 010's schema code.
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
            Run("", "CREATE DATABASE IF NOT EXISTS tdsstaging")
            MakeCompanyDatabase(Comp, FYear)
            Run(Comp, Schema("importquerydetail"), "INSERT INTO importquerydetail (QueryType, PackageName, Query) VALUES ('26Q', 'Books', 'SELECT ''#TAN#'' AS Tan, COUNT(*) AS N FROM HeadsTotal')")
            ' TdsMain and tdsstaging are shared with the other parts: tables are made only if absent.
            Run("TdsMain", "CREATE TABLE IF NOT EXISTS StateCode ( StateCode double NOT NULL default 0 , StateName varchar(255) NOT NULL default '' )",
                TableFor(New mstCompany, "IF NOT EXISTS mstCompany"), "ALTER TABLE mstCompany ADD COLUMN IF NOT EXISTS IsCompDel double NOT NULL default 0",
                "DELETE FROM StateCode WHERE StateName = 'DALC Test State'", "INSERT INTO StateCode (StateCode, StateName) VALUES (97, 'DALC Test State')",
                "DELETE FROM mstCompany WHERE OrgCode = '_dalct' OR TANNo = 'PNED97002E'", "INSERT INTO mstCompany (id, OrgCode, TANNo, FinancialYear, IsCompDel) VALUES (0, '_dalct', 'PNED97001E', " & FYear & ", 0)")
            Run("tdsstaging", "CREATE TABLE IF NOT EXISTS `tds_24Deductee` (`ID` bigint(20) NOT NULL AUTO_INCREMENT,  `EmployeeName` varchar(500) DEFAULT '',  `PAN` varchar(250) DEFAULT '', `Tan` varchar(250) DEFAULT '',  `Fyear` int(11) DEFAULT '0',    `DateofPayment` int(11) DEFAULT '0', `DateofDeduction` int(11) DEFAULT '0',  `GrossAmount` decimal(18, 2) DEFAULT '0.00',`TDS` decimal(18, 2) DEFAULT '0.00',`Surcharge` decimal(18, 2) DEFAULT '0.00',`ECess` decimal(18, 2) DEFAULT '0.00',`TotalTaxDeducted` decimal(18, 2) DEFAULT '0.00',`TotalTaxDeposited` decimal(18, 2) DEFAULT '0.00',`ChallanNo` varchar(250) DEFAULT '',`DateofDeposit` int(11) DEFAULT '0', `DocumentNo` varchar(250) DEFAULT '',  `IsModified` varchar(250) DEFAULT '',  `IsSuccess` int(10) DEFAULT '0',  `IsCompleted` int(10) DEFAULT '0',  `ErrorMsg` varchar(250) DEFAULT '',  `ModifyDate` datetime DEFAULT NULL,  PRIMARY KEY(`ID`))",
                "DELETE FROM tds_24Deductee WHERE Tan = 'PNED97001E'")
            Ready = True
        End SyncLock
    End Sub
End Module
