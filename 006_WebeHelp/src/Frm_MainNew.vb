' Shows help topics in a tree and a sorted list, built from a topic DataSet that comes either from
' the help web service or from a cached XML file, and displays each topic's page in an embedded
' browser. On load it reads an optional version from the command line, checks the app settings and
' calls FillVerListFromFile; GetData then compares the remote and cached versions, picks a source
' and builds both views. Selecting a node compares the node's version (Tag item 0) with the
' version recorded in ht_FileVer for its saved page, then either opens the saved .mht or navigates
' to DefaultUrl plus the node Id and saves the page through SavePage, which updates ht_FileVer. A
' one-shot timer starts SyncHelp.exe through the background worker, and a file watcher on the
' Web-e-Help folder reruns FillVerListFromFile when something changes.
Imports System.Configuration
Imports System.ComponentModel


Public Class Frm_MainNew
    ''' <summary>
    ''' DataSet the tree and list are built from; table 0 holds the topic rows with Id, ParentId,
    ''' TopicText, TopicToolTip and VersionNo columns.
    ''' </summary>
    Dim mdl_ds As DataSet
    ''' <summary>
    ''' DataSet read from the cached LclDs.dll file; LocalVersion reads its table 1.
    ''' </summary>
    Dim lcl_ds As DataSet
    ''' <summary>
    ''' Base page address from app settings, lowercased; a topic's address is this text with the
    ''' node Id appended directly.
    ''' </summary>
    Dim DefaultUrl As String = ""
    Dim configurationAppSettings As System.Configuration.AppSettingsReader
    ''' <summary>
    ''' Remote data version, where 0 means unknown; it is set from the single command-line argument,
    ''' otherwise fetched in GetData.
    ''' </summary>
    Dim Ver As Integer = 0
    ''' <summary>
    ''' Holds the SyncHelp process most recently started by DownloadAllFiles.
    ''' </summary>
    Dim proc As System.Diagnostics.Process
    ''' <summary>
    ''' Parameterless delegate used to marshal DownloadAllFiles onto the UI thread.
    ''' </summary>
    Private Delegate Sub DoProcess()
    Public Sub sendOption(ByVal ProdId As String)
        ProductId = ProdId
    End Sub
    ''' <summary>
    ''' Counts the network as reachable only if a small XML file can be downloaded into the Temp
    ''' folder. Any old copy is deleted first so a leftover file does not decide the result.
    ''' </summary>
    Public Function IsInternetAvailable() As Boolean
        Dim str_host As String = ""
        Dim str_port As Integer = 0

        Try
            Dim request As Net.WebClient
            Dim objProxy As Net.WebProxy

            request = New Net.WebClient

            ' DownloadFile does not create folders, so Temp must exist before the download.
            If Not System.IO.Directory.Exists(Application.StartupPath & "\Temp") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\Temp")
            End If
            If System.IO.File.Exists(Application.StartupPath & "/Temp/CheckNet.xml") Then
                ' A failed delete is ignored; in that case the old file is still there when the
                ' result is checked.
                Try
                    System.IO.File.Delete(Application.StartupPath & "/Temp/CheckNet.xml")
                Catch ex As Exception

                End Try

            End If
            Try
                Dim str_user As String = ""
                Dim str_pass As String = ""

                Call getproxySetting(Application.StartupPath, str_host, str_port, str_user, str_pass)
                If str_host.Length > 0 And str_port > 0 Then
                    objProxy = New Net.WebProxy("http://" & str_host & ":" & str_port)

                    ' Explicit credentials are used only when both user and password are
                    ' non-empty; otherwise the proxy gets the logged-on user's default
                    ' credentials.
                    If str_user <> "" And str_pass <> "" Then
                        Dim objCredentials As Net.NetworkCredential
                        objCredentials = New Net.NetworkCredential(str_user, str_pass)
                        objProxy.Credentials = objCredentials

                    Else
                        objProxy.Credentials = Net.CredentialCache.DefaultCredentials
                    End If

                    request.Proxy = objProxy

                End If

                ' This is a process-wide setting, so it also affects every later request made
                ' through ServicePointManager, including the web service calls.
                System.Net.ServicePointManager.Expect100Continue = False

                ' Any download failure is caught and ignored, so no file is written and the check
                ' below returns False.
                request.DownloadFile("http://www.helpupdates.example/LiveUpdate/CheckNet.xml", Application.StartupPath & "/Temp/CheckNet.xml")
                request = Nothing

            Catch ex As Exception

            End Try
            GC.Collect()
            ' The result depends only on whether the file exists after the attempt.
            If System.IO.File.Exists(Application.StartupPath & "/Temp/CheckNet.xml") Then
                IsInternetAvailable = True
            Else
                IsInternetAvailable = False

            End If

        Catch ex As Exception
            IsInternetAvailable = False
        End Try
        ' The function-name variable holds the result, which is logged before it is returned.
        WriteLog("IsInternetAvailable = " & IsInternetAvailable.ToString)
        Return IsInternetAvailable
    End Function
    ''' <summary>
    ''' Shows the browser's ContextMenuStrip at the cursor, and setting ReturnValue to False cancels
    ''' the element's default menu.
    ''' </summary>
    Private Sub WebMenuShow(ByVal sender As Object, ByVal e As HtmlElementEventArgs)
        Wb_Help.ContextMenuStrip.Show(Cursor.Position)
        e.ReturnValue = False
    End Sub
    Private Sub LoadNewDoc(Optional ByVal str As String = " ")

    End Sub
    Private Sub Frm_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    ''' <summary>
    ''' Order matters here: the command-line version must be set before GetData reads Ver, and both
    ''' settings must be non-blank before GetData uses ProductId in its service calls and filters.
    ''' </summary>
    Private Sub Frm_MainNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ClearLog()
        Try

            ' Index 0 is the executable path, so a length of 2 means exactly one argument. Val
            ' turns it into the version: "12abc" gives 12 and "abc" gives 0, and GetData treats 0
            ' as no version passed.
            Dim cmds() As String = Environment.GetCommandLineArgs()
            If cmds.Length = 2 Then
                WriteLog(NullCheckString(cmds(1)))
                Ver = Val(NullCheckString(cmds(1)))


            End If
        Catch ex As Exception
            Ver = 0
        End Try

        ' The watcher's Changed handler reruns FillVerListFromFile when anything in this folder
        ' changes.
        FileSystemWatcher1.Path = IO.Path.Combine(Application.StartupPath, "Web-e-Help")

        ' Temp1 is emptied on each start by deleting and recreating it; if the delete fails, the
        ' folder keeps its contents.
        If System.IO.Directory.Exists(Application.StartupPath & "\Temp1") Then
            Try
                System.IO.Directory.Delete(Application.StartupPath & "\Temp1", True)
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\Temp1")
            Catch ex As Exception
            End Try
        Else
            System.IO.Directory.CreateDirectory(Application.StartupPath & "\Temp1")
        End If
        configurationAppSettings = New System.Configuration.AppSettingsReader

        Try
            ' GetValue throws when a key is missing, so the catch handles missing keys and the
            ' check below handles blank ones; End stops the process at once.
            DefaultUrl = CStr(configurationAppSettings.GetValue("DefaultUrl", GetType(System.String))).ToLower
            ProductId = CStr(configurationAppSettings.GetValue("ProductId", GetType(System.String))).ToLower
        Catch ex As Exception
            If ProductId.Trim = "" Or DefaultUrl.Trim = "" Then
                MsgBox("Error in Configuration Settings")
                End
            End If
        End Try
        If ProductId.Trim = "" Or DefaultUrl.Trim = "" Then
            MsgBox("Error in Configuration Settings")
            End
        End If

        WindowState = FormWindowState.Maximized
        ' This runs before GetData, so the saved-page versions are in place before any node can be
        ' selected.
        FillVerListFromFile()
        Try


            GetData()
            ' If Load.mht exists in the cache folder, it is shown as the start page.
            If System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\Load.mht") Then
                Wb_Help.Navigate(Application.StartupPath & "\Web-e-Help\Load.mht")
                Wb_Help.ScriptErrorsSuppressed = False
            End If
        Catch ex As Exception

        End Try


        LoadNewDoc()


        SplitContainer2.SplitterDistance = 196
        SplitContainer1.SplitterDistance = 36
        ' The Tick handler turns the timer off, so the worker starts exactly once, two seconds
        ' after load.
        tmr_DownloadFiles.Interval = 2000
        tmr_DownloadFiles.Enabled = True
    End Sub
    ''' <summary>
    ''' Returns VersionNo from the first row of lcl_ds table 1 whose productmenuemasterid equals
    ''' ProductId. ProductId goes into the filter unquoted, so it must be numeric text. Any failure,
    ''' such as no cached file (lcl_ds is Nothing) or no matching row, yields 0.
    ''' </summary>
    Private Function LocalVersion() As Integer
        Try
            WriteLog("Local Version : " & Val(lcl_ds.Tables(1).Select("productmenuemasterid=" & ProductId)(0).Item("VersionNo")).ToString)

            Return Val(lcl_ds.Tables(1).Select("productmenuemasterid=" & ProductId)(0).Item("VersionNo"))
        Catch ex As Exception
            WriteLog("Local Version : 0")

        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Loads the cached data, fetches fresh data when logged in and the remote version is newer or
    ''' both versions are unknown, rewrites the cache, and rebuilds both views.
    ''' </summary>
    Private Sub GetData()
        Try


            If Not System.IO.Directory.Exists(Application.StartupPath & "\Web-e-Help") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\Web-e-Help")
            End If

            ' The cache is XML despite its .dll extension; ReadXml in Auto mode restores the
            ' schema written with it.
            If System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\LclDs.dll") Then
                lcl_ds = New DataSet
                lcl_ds.ReadXml(Application.StartupPath & "\Web-e-Help\LclDs.dll", System.Data.XmlReadMode.Auto)
            End If
            If login Then
                Try


                    Try
                        ' A version passed on the command line skips the GetVersion call; any
                        ' service error leaves Ver at 0.
                        If Ver = 0 Then


                            WriteLog("Fetching version From site...")
                            Dim obj As New Global.WebeHelp.WebHelpService.WebHelpService
                            Ver = Val(obj.GetVersion(ProductId, UserName, Password))
                        Else
                            WriteLog("Version Passed from Parent EXE")
                        End If
                    Catch ex As Exception
                        Ver = 0

                    End Try
                    ' Fetches when both versions are 0 or the remote one is newer. For example,
                    ' local 5 and remote 7 fetch, local 5 and remote 5 use the cache, and local 0
                    ' and remote 0 fetch. And and Or evaluate both sides, so LocalVersion runs
                    ' each time.
                    If (LocalVersion() = 0 And Ver = 0) = True Or Ver > LocalVersion() Then

                        WriteLog("Fetching Data From site...")
                        Dim obj As New Global.WebeHelp.WebHelpService.WebHelpService
                        ' ProcessByteData turns the service result into a DataSet. The cache is
                        ' then replaced with schema included, so later reads restore the column
                        ' types.
                        mdl_ds = ProcessByteData(obj.GetTopicMaster(ProductId, UserName, Password))
                        Try


                            If System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\LclDs.dll") Then
                                System.IO.File.Delete(Application.StartupPath & "\Web-e-Help\LclDs.dll")
                            End If
                            mdl_ds.WriteXml(Application.StartupPath & "\Web-e-Help\LclDs.dll", XmlWriteMode.WriteSchema)
                        Catch ex As Exception

                        End Try
                    Else
                        WriteLog("Fetching Data From Local...")
                        ' If no cache was read, lcl_ds is Nothing and Copy throws; the catch below
                        ' then tries the file again.
                        mdl_ds = lcl_ds.Copy
                    End If


                Catch ex As Exception

                    ' When a service call fails, the cached file is used; if that file is missing,
                    ' mdl_ds keeps its previous value.
                    If System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\LclDs.dll") Then
                        mdl_ds = New DataSet
                        mdl_ds.ReadXml(Application.StartupPath & "\Web-e-Help\LclDs.dll", System.Data.XmlReadMode.Auto)
                    End If
                End Try

            Else


                If System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\LclDs.dll") Then
                    mdl_ds = New DataSet
                    mdl_ds.ReadXml(Application.StartupPath & "\Web-e-Help\LclDs.dll", System.Data.XmlReadMode.Auto)
                End If
            End If

            ' lcl_ds is reread so it matches the file just written.
            If System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\LclDs.dll") Then
                lcl_ds = New DataSet
                lcl_ds.ReadXml(Application.StartupPath & "\Web-e-Help\LclDs.dll", System.Data.XmlReadMode.Auto)
            End If
            ' If mdl_ds is still Nothing, FillTreeView throws, the outer catch swallows it, and
            ' the two browser settings below are skipped.
            FillTreeView()
            FillListView()
            Wb_Help.IsWebBrowserContextMenuEnabled = False
            Wb_Help.AllowWebBrowserDrop = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds a root "Home" node named "0" and hangs every ParentId=0 row under it, with
    ''' AddChildNodes adding deeper levels. Each Tag holds VersionNo, Id and tooltip in that order,
    ''' the same layout the list items use; AfterSelect and SavePage read item 0.
    ''' </summary>
    Private Sub FillTreeView()
        trv_Topic.Nodes.Clear()
        trv_Topic.ImageList = Me.ImageList1
        Dim mn As New TreeNode("Home")
        mn.Name = "0"
        mn.ImageIndex = 0
        mn.SelectedImageIndex = 2
        mn.Tag = New ArrayList
        CType(mn.Tag, ArrayList).Add(0)
        CType(mn.Tag, ArrayList).Add(0)
        CType(mn.Tag, ArrayList).Add("")

        trv_Topic.Nodes.Add(mn)
        For Each dr As System.Data.DataRow In mdl_ds.Tables(0).Select("ParentId=0")
            Dim tn As New TreeNode(dr("TopicText").ToString)
            ' The Id text in Name serves as the ParentId filter in AddChildNodes, the ht_FileVer
            ' key, the .mht file name and the URL suffix.
            tn.Name = Val(dr("Id"))
            tn.ImageIndex = 1
            tn.SelectedImageIndex = 1
            tn.Tag = New ArrayList
            CType(tn.Tag, ArrayList).Add(Val(NullCheckString(dr("VersionNo"))))
            CType(tn.Tag, ArrayList).Add(Val(NullCheckString(dr("Id"))))
            CType(tn.Tag, ArrayList).Add(NullCheckString(dr("TopicToolTip")))
            tn.ToolTipText = NullCheckString(dr("TopicToolTip"))

            AddChildNodes(tn)
            mn.Nodes.Add(tn)
        Next
        Try
            trv_Topic.Nodes(0).Expand()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Recurses depth-first over rows whose ParentId equals the node's Id. The rows must form a
    ''' tree, because a row that is its own ancestor would make the recursion never end.
    ''' </summary>
    Private Sub AddChildNodes(ByVal tn As TreeNode)
        For Each dr As System.Data.DataRow In mdl_ds.Tables(0).Select("ParentId=" & tn.Name.ToString)
            Try

                Dim tn2 As New TreeNode(dr("TopicText").ToString)
                tn2.Name = Val(dr("Id"))
                tn2.ImageIndex = 1
                tn2.SelectedImageIndex = 1
                tn2.Tag = New ArrayList
                CType(tn2.Tag, ArrayList).Add(Val(NullCheckString(dr("VersionNo"))))
                CType(tn2.Tag, ArrayList).Add(Val(NullCheckString(dr("Id"))))
                CType(tn2.Tag, ArrayList).Add(NullCheckString(dr("TopicToolTip")))
                tn2.ToolTipText = NullCheckString(dr("TopicToolTip"))

                AddChildNodes(tn2)
                tn.Nodes.Add(tn2)
                ' A node that gets at least one child switches to the folder images 0 and 2;
                ' leaves keep image 1.
                tn.ImageIndex = 0
                tn.SelectedImageIndex = 2
            Catch ex As Exception
                ' A failing row is logged and skipped, and its siblings are still added.
                WriteLog("Error in String in filling tree : id  = " & tn.Name.ToString & vbCrLf & ex.Message)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Disposes the current browser and docks a new one filling Panel2 of SplitContainer2, so each
    ''' topic opens in a fresh control.
    ''' </summary>
    Private Sub ClearBrowser()
        Try


            Me.SplitContainer2.Panel2.Controls.Remove(Me.Wb_Help)
            Try
                Wb_Help.Dispose()
                Wb_Help = Nothing
            Catch ex As Exception

            End Try

            Wb_Help = New System.Windows.Forms.WebBrowser
            Me.SplitContainer2.Panel2.Controls.Add(Me.Wb_Help)
            Me.Wb_Help.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Wb_Help.Location = New System.Drawing.Point(0, 0)
            Me.Wb_Help.MinimumSize = New System.Drawing.Size(20, 20)
            Me.Wb_Help.Name = "Wb_Help"
            Me.Wb_Help.Size = New System.Drawing.Size(584, 516)
            Me.Wb_Help.TabIndex = 0
            Me.Wb_Help.BringToFront()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' There are three cases. If the saved version is older than the node's (e.g. saved 3, node 4),
    ''' the web is tried first, then the saved file. If it is current, the saved file is tried
    ''' first, then the web. If nothing is recorded, the web is tried first, then the saved file. In
    ''' each case, when neither source is available, the user is asked to connect.
    ''' </summary>
    Private Sub trv_Topic_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv_Topic.AfterSelect
        Try
            If ht_FileVer(e.Node.Name) Is Nothing = False Then
                If Val(NullCheckString(CType(e.Node.Tag, ArrayList)(0))) > Val(ht_FileVer(e.Node.Name)) Then
                    WriteLog(e.Node.Name & "^Older Version")
                    If IsInternetAvailable() Then
                        WriteLog("Opening from web")
                        ShowPBar(0, 1000)

                        ClearBrowser()

                        Wb_Help.Navigate(DefaultUrl & e.Node.Name.ToString)
                        Wb_Help.ScriptErrorsSuppressed = False
                        ' This loop polls ReadyState and advances the progress bar until the page
                        ' finishes; SavePage then fetches the same address again on its own.
                        While Wb_Help.ReadyState <> WebBrowserReadyState.Complete
                            IncrementPBar("Opening Topic...", 1, 0)
                        End While

                        ' Saves the page as Web-e-Help\<Id>.mht and records the node's version for
                        ' it.
                        SavePage(DefaultUrl & e.Node.Name.ToString, Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht", e.Node)
                        ClosePBar()
                    ElseIf System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht") Then
                        WriteLog("Opening from Local")
                        ClearBrowser()
                        Wb_Help.Navigate(Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht")

                        Wb_Help.ScriptErrorsSuppressed = False
                    Else
                        If IsInternetAvailable() Then
                            WriteLog("Opening from web")
                            ShowPBar(0, 1000)

                            ClearBrowser()

                            Wb_Help.Navigate(DefaultUrl & e.Node.Name.ToString)
                            Wb_Help.ScriptErrorsSuppressed = False
                            While Wb_Help.ReadyState <> WebBrowserReadyState.Complete
                                IncrementPBar("Opening Topic...", 1, 0)
                            End While

                            SavePage(DefaultUrl & e.Node.Name.ToString, Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht", e.Node)
                            ClosePBar()
                        Else
                            MessageBox.Show("Please connect to internet...")
                        End If

                    End If
                Else
                    WriteLog(e.Node.Name & "^Latest Version")
                    If System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht") Then
                        WriteLog("Opening from Local")
                        ClearBrowser()
                        Wb_Help.Navigate(Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht")

                        Wb_Help.ScriptErrorsSuppressed = False
                    Else
                        If IsInternetAvailable() Then
                            WriteLog("Opening from web")
                            ShowPBar(0, 1000)

                            ClearBrowser()

                            Wb_Help.Navigate(DefaultUrl & e.Node.Name.ToString)
                            Wb_Help.ScriptErrorsSuppressed = False
                            While Wb_Help.ReadyState <> WebBrowserReadyState.Complete
                                IncrementPBar("Opening Topic...", 1, 0)
                            End While

                            SavePage(DefaultUrl & e.Node.Name.ToString, Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht", e.Node)
                            ClosePBar()
                        Else
                            MessageBox.Show("Please connect to internet...")
                        End If

                    End If
                End If
            Else
                If IsInternetAvailable() Then
                    WriteLog("Opening from web")
                    ShowPBar(0, 1000)
                    ClearBrowser()

                    Wb_Help.Navigate(DefaultUrl & e.Node.Name.ToString)
                    Wb_Help.ScriptErrorsSuppressed = False
                    While Wb_Help.ReadyState <> WebBrowserReadyState.Complete
                        IncrementPBar("Opening Topic...", 1, 0)
                    End While
                    SavePage(DefaultUrl & e.Node.Name.ToString, Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht", e.Node)
                    ClosePBar()

                ElseIf System.IO.File.Exists(Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht") Then
                    WriteLog("Opening from Local")
                    ClearBrowser()
                    Wb_Help.Navigate(Application.StartupPath & "\Web-e-Help\" & e.Node.Name.ToString & ".mht")

                    Wb_Help.ScriptErrorsSuppressed = False
                Else
                    MessageBox.Show("Please connect to internet...")
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' CDO builds an MHTML body from the address, which is streamed as US-ASCII text to temp.mht in
    ''' the startup folder and then copied over the target. An error before the Try reaches the
    ''' caller's catch, so ClosePBar is skipped there.
    ''' </summary>
    Private Sub SavePage(ByVal Url As String, ByVal FilePath As String, ByVal tn As TreeNode)
        Dim mObj As New CDO.Message
        mObj.CreateMHTMLBody(Url, CDO.CdoMHTMLFlags.cdoSuppressNone, "", "")
        Dim stm As New ADODB.Stream
        stm.Type = ADODB.StreamTypeEnum.adTypeText
        stm.Charset = "US-ASCII"
        stm.Open()
        mObj.DataSource.SaveToObject(stm, "_Stream")
        stm.SaveToFile(Application.StartupPath & "\temp.mht", ADODB.SaveOptionsEnum.adSaveCreateOverWrite)
        mObj = Nothing
        stm.Close()
        stm = Nothing
        Try
            System.IO.File.Copy(Application.StartupPath & "\temp.mht", FilePath, True)
            ' A new key is added; an existing key has its value overwritten, so each topic keeps
            ' one recorded version.
            If ht_FileVer(tn.Name) Is Nothing = True Then
                ht_FileVer.Add(tn.Name.ToString, NullCheckString(CType(tn.Tag, ArrayList)(0)))
            Else
                ht_FileVer(tn.Name) = NullCheckString(CType(tn.Tag, ArrayList)(0))
            End If

            WriteLog(NullCheckString(tn.Name) & "^" & NullCheckString(CType(tn.Tag, ArrayList)(0)) & FilePath)
            ' UpdateFileVerList runs after each save, once the new version is recorded.
            UpdateFileVerList()
        Catch ex As Exception
            WriteLog("SavePage : " & ex.Message)
        End Try
    End Sub
    Private Sub Wb_Help_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles Wb_Help.DocumentCompleted
        ' Each loaded document's window Error event is routed to Window_Error, which marks script
        ' errors as handled.
        AddHandler CType(sender, WebBrowser).Document.Window.Error, AddressOf Me.Window_Error

    End Sub
    Private Sub Window_Error(ByVal sender As Object, ByVal e As HtmlElementErrorEventArgs)
        e.Handled = True
    End Sub

    Private Sub txt_Search_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Search.Enter
        ' The placeholder text is cleared on entry and restored in gray on leave when the box is
        ' empty.
        If txt_Search.Text.Trim = "Type in the word(s) to search for:" Then
            txt_Search.Text = ""
            txt_Search.ForeColor = System.Drawing.Color.Black
        End If

    End Sub
    Private Sub txt_Search_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt_Search.KeyDown
        ' When Enter is pressed with text in the box and a topic selected in the list, the box
        ' takes that topic's text.
        If e.KeyCode = Keys.Enter Then
            If txt_Search.Text.Trim.Length > 0 Then
                If lst_Topics.SelectedItems.Count > 0 Then

                    txt_Search.Text = lst_Topics.SelectedItems(0).Text
                End If
            End If

        End If
    End Sub
    Private Sub txt_Search_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Search.Leave
        If txt_Search.Text.Trim = "" Then
            txt_Search.Text = "Type in the word(s) to search for:"
            txt_Search.ForeColor = System.Drawing.Color.DimGray
        End If
    End Sub

    ''' <summary>
    ''' Column 0 is the topic text.
    ''' </summary>
    Private Sub txt_Search_SearchOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Search.Leave
        ' This handler runs on every Leave, just like the placeholder handler above.
        txt_Search.SearchColumnIndex = 0
        txt_Search.SearchName(Me.txt_Search.Text)

    End Sub

    ''' <summary>
    ''' Lists all topic rows sorted by TopicText. Each item's Name and first subitem hold the Id,
    ''' and its Tag uses the same three-item layout as the tree nodes.
    ''' </summary>
    Private Sub FillListView()
        lst_Topics.Items.Clear()
        For Each dr As System.Data.DataRow In mdl_ds.Tables(0).Select("", "TopicText asc")
            Dim lstItm As New ListViewItem(NullCheckString(dr("TopicText")))

            lstItm.Name = NullCheckString(dr("Id"))
            lstItm.SubItems.Add(NullCheckString(dr("Id")))

            lstItm.Tag = New ArrayList
            CType(lstItm.Tag, ArrayList).Add(Val(NullCheckString(dr("VersionNo"))))
            CType(lstItm.Tag, ArrayList).Add(Val(NullCheckString(dr("Id"))))
            CType(lstItm.Tag, ArrayList).Add(NullCheckString(dr("TopicToolTip")))
            lst_Topics.Items.Add(lstItm)
        Next
    End Sub
    Private Sub DownloadAllFiles()
        Try
            ' SyncHelp.exe is started only when online, when the file exists and when no process
            ' named SyncHelp is running, so this path never starts a second copy.
            If IsInternetAvailable() = True Then
                If System.IO.File.Exists(Application.StartupPath & "\SyncHelp.exe") Then
                    Try
                        Dim cnt As Integer = System.Diagnostics.Process.GetProcessesByName("SyncHelp").Length
                        If cnt = 0 Then
                            WriteLog("Process Started : SyncHelp")
                            proc = New System.Diagnostics.Process
                            proc.StartInfo.FileName = Application.StartupPath & "\SyncHelp.exe"
                            proc.Start()
                        End If
                    Catch ex As Exception
                        MsgBox("Error in Running SyncHelp")
                    End Try

                End If

            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub bkw_DownloadFiles_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkw_DownloadFiles.DoWork

        ' DoWork runs on a worker thread, where InvokeRequired is true, so DownloadAllFiles is
        ' posted to the UI thread and the worker finishes right away. This means the network check
        ' also runs on the UI thread.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New DoProcess(AddressOf DownloadAllFiles))
        Else
            Me.Invoke(New DoProcess(AddressOf DownloadAllFiles))
        End If

    End Sub

    Private Sub tmr_DownloadFiles_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_DownloadFiles.Tick
        ' The timer is disabled first so the worker is started only once; RunWorkerAsync throws if
        ' the worker is already busy.
        tmr_DownloadFiles.Enabled = False
        bkw_DownloadFiles.RunWorkerAsync()
    End Sub

    Private Sub trv_Topic_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trv_Topic.MouseClick
        ' A right-click selects the node under the pointer, which raises AfterSelect and opens
        ' that topic. This happens only if some node is already selected; a click on empty space
        ' sets the selection to Nothing.
        If e.Button = Windows.Forms.MouseButtons.Right And trv_Topic.SelectedNode Is Nothing = False Then
            Try
                trv_Topic.SelectedNode = trv_Topic.GetNodeAt(e.X, e.Y)
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Changed can fire several times for a single write, and each time FillVerListFromFile runs
    ''' again.
    ''' </summary>
    Private Sub FileSystemWatcher1_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed
        Try
            WriteLog("File Changed")

            FillVerListFromFile()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.Click

    End Sub

End Class
