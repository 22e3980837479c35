' Test setup: points the data layer at the MariaDB on this machine through its own setting
' (Config\Config.xml under the start-up folder) and makes the databases the tests read with the
' suite's own code: TdsMain with 019's, the company database with 010's, tdsstaging with 004's.
Public Module Db
    Public Const Comp As String = "tdscomp_dalct"
    Public Const FYear As Integer = 2024
    Private ReadOnly Gate As New Object
    Private Ready As Boolean

    Public Sub Prepare()
        SyncLock Gate
            DALC_GlobalVar.ConnectionType = DALC_GlobalVar.ConType.MySQL
            If Ready Then Return
            ' With MONO_IOMAP=all the code's "\Config\Config.xml" is this file.
            Dim config As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "Config", "Config.xml")
            If Not File.Exists(config) Then
                Directory.CreateDirectory(Path.GetDirectoryName(config))
                File.WriteAllText(config, "<?xml version=""1.0"" encoding=""utf-8"" ?><TDSConfig><ServerName>127.0.0.1</ServerName></TDSConfig>")
            End If
            MakeCompanyDatabase(Comp, FYear)
            Run(Comp, Schema("importquerydetail"), "INSERT INTO importquerydetail (QueryType, PackageName, Query) VALUES ('26Q', 'Books', 'SELECT ''#TAN#'' AS Tan, COUNT(*) AS N FROM HeadsTotal')")
            ' TdsMain (made above) and tdsstaging are shared with the other parts: only this test's rows are replaced.
            Run("TdsMain", "DELETE FROM StateCode WHERE StateName = 'DALC Test State'", "INSERT INTO StateCode (StateCode, StateName) VALUES (97, 'DALC Test State')",
                "DELETE FROM mstCompany WHERE OrgCode = '_dalct' OR TANNo = 'PNED97002E'", "INSERT INTO mstCompany (id, OrgCode, TANNo, FinancialYear, IsCompDel) VALUES (0, '_dalct', 'PNED97001E', " & FYear & ", 0)")
            ' tdsstaging and its tables as 004's import makes them (InsertDataFromExlCSV.CreateDatabase, internal to the service).
            Dim staging As Object = Activator.CreateInstance(Reflection.Assembly.Load("TDS_WindowsService").GetType("TDS_WindowsService.InsertDataFromExlCSV"), True)
            staging.GetType().GetMethod("CreateDatabase", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(staging, Nothing)
            Run("tdsstaging", "DELETE FROM tds_24Deductee WHERE Tan = 'PNED97001E'")
            Ready = True
        End SyncLock
    End Sub
End Module
