''' <summary>
''' Helpers of the help viewer: the service sign-in, unpacking the topic list, the log, the saved
''' topics' version list, the progress window and the proxy settings.
''' </summary>
Module mdl_WebeHelp

    ''' <summary>
    ''' Topic Id to the version of its saved .mht, kept in Web-e-Help\FileVer.xml.
    ''' </summary>
    Public ht_FileVer As New Hashtable
    Private frm_PBar As Form
    Private pb As ProgressBar
    Private lbl_PBar As Label

    Private ReadOnly Property HelpFolder() As String
        Get
            Return Application.StartupPath & "\Web-e-Help"
        End Get
    End Property

    ''' <summary>
    ''' True when the help service accepts UserName and Password; False when it refuses them or
    ''' cannot be reached, and the cached topics are used.
    ''' </summary>
    Public Function login() As Boolean
        Try
            Dim obj As New WebHelpService.WebHelpService
            login = obj.IsUserValid(UserName, Password) > 0
        Catch ex As Exception
            WriteLog("login : " & ex.Message)
            login = False
        End Try
        WriteLog("login = " & login.ToString)
    End Function

    ''' <summary>
    ''' The service packs the topic DataSet as GZip-compressed DataSet XML (with its schema).
    ''' </summary>
    Public Function ProcessByteData(ByVal data As Byte()) As DataSet
        Dim ds As New DataSet
        Using gz As New GZipStream(New MemoryStream(data), CompressionMode.Decompress)
            ds.ReadXml(gz, XmlReadMode.Auto)
        End Using
        Return ds
    End Function

    Public Sub WriteLog(ByVal str As String)
        Try
            File.AppendAllText(Application.StartupPath & "\WebeHelp.log", Now.ToString("dd/MM/yyyy HH:mm:ss") & " " & str & Environment.NewLine)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ClearLog()
        Try
            File.Delete(Application.StartupPath & "\WebeHelp.log")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' DBNull and Nothing give "", anything else its text.
    ''' </summary>
    Public Function NullCheckString(ByVal NewVal As Object) As String
        If NewVal Is Nothing OrElse NewVal Is DBNull.Value Then Return ""
        Return NewVal.ToString
    End Function

    ''' <summary>
    ''' Reloads ht_FileVer from Web-e-Help\FileVer.xml: one File element a saved topic, with its
    ''' Id and Version.
    ''' </summary>
    Public Sub FillVerListFromFile()
        ht_FileVer.Clear()
        Try
            If Not File.Exists(HelpFolder & "\FileVer.xml") Then Exit Sub
            Dim doc As New XmlDocument
            doc.Load(HelpFolder & "\FileVer.xml")
            For Each n As XmlElement In doc.SelectNodes("FileVer/File")
                ht_FileVer(n.GetAttribute("Id")) = n.GetAttribute("Version")
            Next
        Catch ex As Exception
            WriteLog("FillVerListFromFile : " & ex.Message)
        End Try
    End Sub

    Public Sub UpdateFileVerList()
        Dim doc As New XmlDocument
        Dim root As XmlElement = doc.AppendChild(doc.CreateElement("FileVer"))
        For Each k As Object In ht_FileVer.Keys
            Dim n As XmlElement = root.AppendChild(doc.CreateElement("File"))
            n.SetAttribute("Id", k.ToString)
            n.SetAttribute("Version", NullCheckString(ht_FileVer(k)))
        Next
        Directory.CreateDirectory(HelpFolder)
        doc.Save(HelpFolder & "\FileVer.xml")
    End Sub

    Public Sub ShowPBar(ByVal Min As Integer, ByVal Max As Integer)
        ClosePBar()
        frm_PBar = New Form
        frm_PBar.FormBorderStyle = FormBorderStyle.FixedToolWindow
        frm_PBar.StartPosition = FormStartPosition.CenterScreen
        frm_PBar.Size = New Size(360, 90)
        frm_PBar.ControlBox = False
        lbl_PBar = New Label With {.Dock = DockStyle.Top, .Height = 22}
        pb = New ProgressBar With {.Dock = DockStyle.Bottom, .Minimum = Min, .Maximum = Max}
        frm_PBar.Controls.Add(pb)
        frm_PBar.Controls.Add(lbl_PBar)
        frm_PBar.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Moves the bar on by stepVal (round again at the end) and lets the window work, since
    ''' callers loop on it while a page loads.
    ''' </summary>
    Public Sub IncrementPBar(ByVal Text As String, ByVal stepVal As Integer, ByVal x As Integer)
        If frm_PBar Is Nothing Then Exit Sub
        frm_PBar.Text = Text
        lbl_PBar.Text = Text
        pb.Value = IIf(pb.Value + stepVal > pb.Maximum, pb.Minimum, pb.Value + stepVal)
        Application.DoEvents()
        Threading.Thread.Sleep(5)
    End Sub

    Public Sub ClosePBar()
        If frm_PBar Is Nothing Then Exit Sub
        frm_PBar.Close()
        frm_PBar = Nothing
    End Sub

    ''' <summary>
    ''' Reads Proxy.xml from the folder (Proxy/Name, Port, Uname, Pwd); a missing value is left
    ''' empty or 0.
    ''' </summary>
    Public Sub getproxySetting(ByVal path As String, ByRef host As String, ByRef port As Integer, ByRef user As String, ByRef pass As String)
        host = "" : port = 0 : user = "" : pass = ""
        If Not File.Exists(path & "\Proxy.xml") Then Exit Sub
        Dim doc As New XmlDocument
        doc.Load(path & "\Proxy.xml")
        host = If(doc.SelectSingleNode("Proxy/Name")?.InnerText, "")
        port = Val(If(doc.SelectSingleNode("Proxy/Port")?.InnerText, ""))
        user = If(doc.SelectSingleNode("Proxy/Uname")?.InnerText, "")
        pass = If(doc.SelectSingleNode("Proxy/Pwd")?.InnerText, "")
    End Sub

End Module
