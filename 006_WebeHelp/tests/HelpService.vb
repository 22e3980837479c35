
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The help service stand-in on 127.0.0.1:18086, serving four topics (product 1 at version 3), and
''' the viewer started once against it with an empty help folder, as the program runs one window.
''' </summary>
Public Class HelpService
    Implements IDisposable

    Public ReadOnly Content As String = Path.Combine(Path.GetTempPath(), "webehelp_test_content")
    Private ReadOnly server As Process
    Public ReadOnly HelpDir As String = Path.Combine(Application.StartupPath, "Web-e-Help")
    Public ReadOnly Viewer As Frm_MainNew

    Public Sub New()
        Directory.CreateDirectory(Content)
        Topics({"1|0|Getting started|1", "2|0|Form 16|2", "3|2|Part A|2", "4|2|Part B|1"}, 3).WriteXml(Path.Combine(Content, "Topics.xml"), XmlWriteMode.WriteSchema)
        For i As Integer = 1 To 4
            File.WriteAllText(Path.Combine(Content, i & ".html"), "<html><body><h1>Topic " & i & "</h1></body></html>")
        Next
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WebHelpService.exe") & """ """ & Content & """ 18086") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        server.StandardOutput.ReadLine()
        ' The viewer's connectivity probe goes through the proxy that Proxy.xml names: this service.
        File.WriteAllText(Path.Combine(Application.StartupPath, "Proxy.xml"), "<Proxy><Name>127.0.0.1</Name><Port>18086</Port></Proxy>")
        File.WriteAllText(Path.Combine(Content, "CheckNet.xml"), "<CheckNet />")
        If Directory.Exists(HelpDir) Then Directory.Delete(HelpDir, True)
        Directory.CreateDirectory(HelpDir)
        Viewer = New Frm_MainNew
        Viewer.Show()
    End Sub

    ''' <summary>
    ''' The topic DataSet; a topic is "Id|ParentId|Text|Version".
    ''' </summary>
    Public Shared Function Topics(ByVal rows() As String, ByVal version As Integer) As DataSet
        Dim ds As New DataSet("HelpTopics")
        Dim t = ds.Tables.Add("Topic")
        t.Columns.Add("Id", GetType(Integer)) : t.Columns.Add("ParentId", GetType(Integer))
        t.Columns.Add("TopicText") : t.Columns.Add("TopicToolTip") : t.Columns.Add("VersionNo", GetType(Integer))
        For Each r In rows
            Dim p = r.Split("|"c)
            t.Rows.Add(CInt(p(0)), CInt(p(1)), p(2), p(2), CInt(p(3)))
        Next
        Dim pr = ds.Tables.Add("Product")
        pr.Columns.Add("productmenuemasterid", GetType(Integer)) : pr.Columns.Add("VersionNo", GetType(Integer))
        pr.Rows.Add(1, version)
        Return ds
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Viewer.Close()
        File.Delete(Path.Combine(Application.StartupPath, "Proxy.xml"))
        server.Kill()
        server.WaitForExit()
    End Sub
End Class
