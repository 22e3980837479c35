<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Test setup (shared by 002_Controllar and 012_BLL tests): points the data layer at the MariaDB
' on this machine through its own setting (Config\Config.xml under the start-up folder), makes a
' company database named after the test assembly, and answers the message boxes a job shows.
Public Module Db
    ' Each test assembly has its own company (org code, database and TAN).
    Public ReadOnly Org As String = If(Assembly.GetExecutingAssembly().GetName().Name = "BLLTests", "_bllt", "_ctrlt")
    Public ReadOnly Comp As String = "tdscomp" & Org
    Public ReadOnly Tan As String = If(Org = "_bllt", "PNEB97001E", "PNEC97001E")
    Public Const FYear As Integer = 2024
    Private Ready As Boolean

    Public Sub Prepare()
        If Ready Then Return
        Dim config As String = Path.Combine(Application.StartupPath, "Config", "Config.xml")
        If Not File.Exists(config) Then
            Directory.CreateDirectory(Path.GetDirectoryName(config))
            File.WriteAllText(config, "<?xml version=""1.0"" encoding=""utf-8"" ?><TDSConfig><ServerName>127.0.0.1</ServerName></TDSConfig>")
        End If
        Run("", "DROP DATABASE IF EXISTS " & Comp, "CREATE DATABASE " & Comp, "CREATE DATABASE IF NOT EXISTS TdsMain")
        Run(Comp, TableFor(New MonthlyHeads, "MonthlyHeads"), TableFor(New mstEmployee, "mstEmployee"), TableFor(New mstEmployeeExt, "mstEmployeeExt"),
            TableFor(New Entity_mstParty, "mstParty"), TableFor(New Entity_mstPartyExt, "mstPartyExt"), TableFor(New PreSalTDS, "PreSalTDS"),
            TableFor(New DetailOfTaxDed26, "DetailOfTaxDed26"), TableFor(New Entity_PartySpecialRate, "PartySpecialRate"), TableFor(New Entity_SectionDetail, "SectionDetail"),
            TableFor(New Entity_CITAddress, "CITAddress"), TableFor(New ProfessionalTax, "ProfessionalTax"),
            "CREATE TABLE individual ( ID varchar(255) NOT NULL default '' , HeadName varchar(255) NOT NULL default '' , Level varchar(255) NOT NULL default '' )",
            "CREATE TABLE detSalTaxDeposit ( EmpID double NOT NULL default 0 , TaxPayment double NOT NULL default 0 )",
            "CREATE TABLE EmployeeTaxInformation ( EmployeeId double NOT NULL default 0 , TotalTax double NOT NULL default 0 )",
            Schema("importquerydetail"), Schema("salarydeducteeonly"))
        ' TdsMain is shared with the other parts: tables are made only if absent.
        Run("TdsMain", TableFor(New mstCompany, "IF NOT EXISTS mstCompany"), TableFor(New MstCompanyExt, "IF NOT EXISTS MstCompanyExt"),
            "CREATE TABLE IF NOT EXISTS Ministry ( Code varchar(3) default NULL, MinistryName varchar(100) default NULL )",
            "CREATE TABLE IF NOT EXISTS StateCode ( StateCode double NOT NULL default 0 , StateName varchar(255) NOT NULL default '' )")
        Try
            Run("TdsMain", "ALTER TABLE mstCompany ADD COLUMN IF NOT EXISTS IsCompDel double NOT NULL default 0")
        Catch ex As MySqlException
            ' Another part's tests added it at the same moment.
        End Try
        Run("TdsMain", "DELETE FROM mstCompany WHERE TANNo = '" & Tan & "'", "DELETE FROM Ministry WHERE Code = '" & Org.Substring(1, 3) & "'")
        Ready = True
    End Sub

    ' A table with one column a field of the row class, in the class's own order and names.
    Private Function TableFor(ByVal row As Entity_BaseClass, ByVal name As String) As String
        Dim columns As New List(Of String)
        row.InitPos()
        Do
            Dim type As OleDb.OleDbType = row.CurrObjOleDataType()
            Dim text As Boolean = type = OleDb.OleDbType.VarChar OrElse type = OleDb.OleDbType.VarWChar OrElse type = OleDb.OleDbType.WChar OrElse type = OleDb.OleDbType.BSTR OrElse TypeOf row.CurrObjVal() Is String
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

    ' Runs a job and closes every message box it shows, as a user would who answers none of them;
    ' returns their texts.
    Public Function Answer(ByVal job As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       seen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            job()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function
End Module
