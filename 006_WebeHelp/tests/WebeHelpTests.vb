''' <summary>
''' Drives the one viewer window that the HelpService fixture starts against the local help service,
''' and checks its topic tree and list, saved pages, index search, version list and cache fallback.
''' The fixture is built once for the class, so every test here reads and changes the same form, the
''' same Web-e-Help folder and the module's shared ht_FileVer table. Private members of Frm_MainNew
''' are reached by reflection: SavePage and GetData, and the fields mdl_ds and Ver. Each test
''' asserts only what the others leave in place: topic 3's saved version, topic 4's absent entry,
''' and the cached product version 3.
''' </summary>
Public Class WebeHelpTests
    Implements IClassFixture(Of HelpService)

    Private ReadOnly HelpDir As String
    Private ReadOnly frm As Frm_MainNew

    ''' <summary>
    ''' xUnit makes one HelpService for the class and passes it to each test's new instance, so
    ''' HelpDir and frm are the same folder and window in every test.
    ''' </summary>
    Public Sub New(ByVal service As HelpService)
        HelpDir = service.HelpDir
        frm = service.Viewer
    End Sub

    <Fact>
    Public Sub Start_FetchesTheTopicTreeAndCachesIt()
        ' The tree has one root, and each topic node is keyed by its Id, which is why the lookups
        ' below use Nodes("2") rather than positions.
        Dim home = frm.trv_Topic.Nodes(0)
        Assert.Equal({"Getting started", "Form 16"}, home.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Topics 3 and 4 have ParentId 2 in the fixture's rows, so they hang under the node keyed
        ' "2".
        Assert.Equal({"Part A", "Part B"}, home.Nodes("2").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Topic 2 has children and shows image 0.
        Assert.Equal(0, home.Nodes("2").ImageIndex)
        ' The index list is in alphabetical order, not tree order: "Form 16" comes before "Getting
        ' started".
        Assert.Equal({"Form 16", "Getting started", "Part A", "Part B"}, frm.lst_Topics.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Dim cache As New DataSet
        ' LclDs.dll holds the topic DataSet as XML, so ReadXml can load it directly.
        cache.ReadXml(Path.Combine(HelpDir, "LclDs.dll"))
        ' The fixture serves product version 3, and the cache must carry that number for the
        ' fallback test below to treat it as older.
        Assert.Equal("3", cache.Tables("Product").Rows(0)("VersionNo").ToString())
    End Sub

    <Fact>
    Public Sub SavePage_WritesTheMhtAndRecordsItsVersion()
        Dim node = frm.trv_Topic.Nodes(0).Nodes("2").Nodes("3")
        ' SavePage is private. It takes the page URL, the .mht path to write and the tree node of
        ' the topic.
        GetType(Frm_MainNew).GetMethod("SavePage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(frm, New Object() {"http://127.0.0.1:18086/Help/Topic.aspx?Id=3", Path.Combine(HelpDir, "3.mht"), node})
        Dim mht = File.ReadAllText(Path.Combine(HelpDir, "3.mht"))
        Assert.Contains("Content-Type: multipart/related;", mht)
        Assert.Contains("Content-Location: http://127.0.0.1:18086/Help/Topic.aspx?Id=3", mht)
        ' The page body is stored as base64 and wrapped across lines, so line breaks are stripped
        ' before searching for the encoded HTML.
        Assert.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("<html><body><h1>Topic 3</h1></body></html>")), mht.Replace(vbCrLf, ""))
        ' "2" is topic 3's VersionNo in the fixture row "3|2|Part A|2".
        Assert.Equal("2", ht_FileVer("3"))
        ' The file takes the shape that UpdateFileVerList writes: one File element per saved
        ' topic.
        Assert.Contains("<File Id=""3"" Version=""2"" />", File.ReadAllText(Path.Combine(HelpDir, "FileVer.xml")))
    End Sub

    <Fact>
    Public Sub IndexSearch_SelectsTheFirstMatchingTopic()
        ' Tab 1 holds the index search box and the topic list.
        frm.TabControl1.SelectedIndex = 1
        frm.txt_Search.Focus()
        frm.txt_Search.Text = "Part"
        ' The search runs through the focus and text-change handlers, and DoEvents lets them run
        ' before the selection is read.
        frm.lst_Topics.Focus()
        Application.DoEvents()
        ' "Part A" and "Part B" both start with "Part". The first in list order is selected.
        Assert.Equal("Part A", frm.lst_Topics.SelectedItems(0).Text)
    End Sub

    <Fact>
    Public Sub ChangedVersionList_IsReadAgain()
        ' No other test records topic 4, so its entry is absent until the file below is written.
        Assert.Null(ht_FileVer("4"))
        File.WriteAllText(Path.Combine(HelpDir, "FileVer.xml"), "<FileVer><File Id=""4"" Version=""1"" /></FileVer>")
        Dim until = Now.AddSeconds(10)
        ' The viewer picks up the rewritten file on its own UI thread. The loop pumps messages
        ' every 50 ms and gives up after 10 seconds, and the assert then reports the failure.
        While ht_FileVer("4") Is Nothing And Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.Equal("1", ht_FileVer("4"))
    End Sub

    <Fact>
    Public Sub StartWhereTheTopicListFails_ShowsTheCachedTopics()
        ' Loading as at the start (no topics yet, version 4 passed in, the cache at version 3): the
        ' service signs the viewer in, then fails the topic list call.
        Dim service As New Net.HttpListener
        ' The service is on a separate port from the fixture's 18086, so this test's answers
        ' cannot reach the other tests.
        service.Prefixes.Add("http://127.0.0.1:18087/")
        service.Start()
        ' The first request is answered with IsUserValidResult 1, which login reads as a valid
        ' user because it is above 0. The second request gets status 500, which fails the topic
        ' list call.
        Dim signIn = Threading.Tasks.Task.Run(Sub()
                                                  Dim answer = service.GetContext().Response
                                                  Dim body = Text.Encoding.UTF8.GetBytes("<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><IsUserValidResponse xmlns=""http://tempuri.org/""><IsUserValidResult>1</IsUserValidResult></IsUserValidResponse></soap:Body></soap:Envelope>")
                                                  answer.ContentType = "text/xml; charset=utf-8"
                                                  answer.Close(body, False)
                                                  answer = service.GetContext().Response
                                                  answer.StatusCode = 500
                                                  answer.Close()
                                              End Sub)
        ' The process-wide default proxy is kept here and put back in Finally, so the other tests
        ' reach the fixture's service directly again.
        Dim direct = Net.WebRequest.DefaultWebProxy
        Dim field = Function(name As String) GetType(Frm_MainNew).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Try
            ' Every web request, whatever host it names, now goes to the listener on 18087.
            Net.WebRequest.DefaultWebProxy = New ProxyAt("http://127.0.0.1:18087/")
            field("mdl_ds").SetValue(frm, Nothing)
            ' With no topics loaded and Ver set to 4, above the cache's 3, GetData takes the path
            ' it follows at start.
            field("Ver").SetValue(frm, 4)
            frm.trv_Topic.Nodes.Clear()
            GetType(Frm_MainNew).GetMethod("GetData", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
            ' Both answers must have been sent within 10 seconds, which proves that the sign-in
            ' and the failing topic call were both made.
            Assert.True(signIn.Wait(10000))
            ' The root's children come from the cached LclDs topics, because the service gave no
            ' list.
            Assert.Equal({"Getting started", "Form 16"}, frm.trv_Topic.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Select(Function(n) n.Text))
        Finally
            Net.WebRequest.DefaultWebProxy = direct
            service.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sends every request, loopback ones too, to one address.
    ''' </summary>
    Private Class ProxyAt
        Implements Net.IWebProxy
        Private ReadOnly Target As Uri
        Public Sub New(ByVal url As String)
            Target = New Uri(url)
        End Sub
        Public Property Credentials As Net.ICredentials Implements Net.IWebProxy.Credentials
        ''' <summary>
        ''' The same target is returned for any destination.
        ''' </summary>
        Public Function GetProxy(ByVal destination As Uri) As Uri Implements Net.IWebProxy.GetProxy
            Return Target
        End Function
        ''' <summary>
        ''' False for every host, so loopback requests do not skip the proxy.
        ''' </summary>
        Public Function IsBypassed(ByVal host As Uri) As Boolean Implements Net.IWebProxy.IsBypassed
            Return False
        End Function
    End Class

End Class
