<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Test setup (shared by 002_Controllar and 012_BLL tests): points the data layer at the MariaDB
' on this machine through its own setting (Config\Config.xml under the start-up folder), makes
' TdsMain with 019's server setup and a company database named after the test assembly with 010's
' schema code, and answers the message boxes a job shows.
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
        MakeCompanyDatabase(Comp, FYear)
        Run(Comp, Schema("importquerydetail"))
        ' TdsMain (made above with 019's server setup) is shared with the other parts: only this test's rows go.
        Run("TdsMain", "DELETE FROM mstCompany WHERE TANNo = '" & Tan & "'", "DELETE FROM Ministry WHERE Code = '" & Org.Substring(1, 3) & "'")
        Ready = True
    End Sub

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
