<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Test helpers: answers the message boxes that a job shows (recording their text; closed, or
' given the reply), calls the program's private steps by name, and reads MariaDB.
Public Module Ui
    Public Function Answer(ByVal job As Action, Optional ByVal reply As DialogResult = DialogResult.None) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       seen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       If reply = DialogResult.None Then f.Close() Else f.DialogResult = reply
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

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        Return m.Invoke(target, args)
    End Function

    ' Module1 is a Friend module: its members are reached by name.
    Public Function M(ByVal name As String, ParamArray args() As Object) As Object
        Dim t As Type = GetType(GalroDor.Form1).Assembly.GetType("GalroDor.Module1")
        Dim f As FieldInfo = t.GetField(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
        If f IsNot Nothing Then
            If args.Length = 1 Then f.SetValue(Nothing, args(0))
            Return f.GetValue(Nothing)
        End If
        Dim method As MethodInfo = t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return method.Invoke(Nothing, args)
    End Function

    Public Function Scalar(ByVal sql As String) As Object
        Using con As New MySqlConnection("Server=127.0.0.1;Port=3306;User ID=root;Password=YOUR_DB_PASSWORD")
            con.Open()
            Return New MySqlCommand(sql, con).ExecuteScalar()
        End Using
    End Function

    ' The program reads and writes its Config folder as Application.StartupPath and as
    ' My.Application.Info.DirectoryPath, one folder when it runs; under the test host they are two
    ' (the host's and the program assembly's), so the second is made a link to the first.
    Public Sub OneConfigFolder()
        Directory.CreateDirectory(Dir("Config"))
        Dim own As String = Path.Combine(Path.GetDirectoryName(GetType(GalroDor.Form1).Assembly.Location), "Config")
        Process.Start("sh", "-c ""rm -rf '" & own & "' && ln -s '" & Dir("Config") & "' '" & own & "'""").WaitForExit()
    End Sub

    Public Function Dir(ByVal name As String) As String
        Return Path.Combine(Application.StartupPath, name)
    End Function
End Module
