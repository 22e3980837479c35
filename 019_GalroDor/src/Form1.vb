' Prepares and supervises a background server that lives in the notification area. On load it
' fixes the thread culture, exits if another copy of the same process is already running, and
' removes the old server executable. It then locates the MySQL drive, derives the MySQL and data
' paths from it, installs or repairs two Windows services, registers a .NET Remoting TCP endpoint
' and starts a background worker. Once loaded it hides itself. Timers then carry the day-change
' check, the channel-registration retry and the live-update check, while the tray menu opens the
' other forms. The live-update path shares the two revision fields and the RevDetail.xml file
' between the version check, the revision writer and the updater launch.
Imports Microsoft.Win32
Imports System.Xml
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.ServiceProcess
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp

Public Class Form1

#Region "Variable Declaration"
    Private CHK_LastRegistration As GalroDor.com.lansavia.www.Service1
    Private TH_CheckLastRegistration As Thread
    Private SW As StreamWriter


    ''' <summary>
    ''' Revision numbers read from the local and downloaded update XML by IfCurrentVersionIsOld;
    ''' createNewRev writes them to RevDetail.xml and isLiveCurrNew compares the site value against
    ''' it, so both must be filled by a version check first.
    ''' </summary>
    Dim LocalCurrRevNo As Double
    Dim SiteCurrRevNo As Double
    ''' <summary>
    ''' False until the first retry tick that finds the network up; that tick only sets it and
    ''' lengthens the interval, so registration happens one tick later.
    ''' </summary>
    Dim ChnlRegisterWaited As Boolean

#End Region

    ''' <summary>
    ''' Runs the whole startup in a fixed order: culture, single-instance check, old-server cleanup,
    ''' MySQL drive discovery, then everything that depends on the drive-based paths (service
    ''' install, Path.xml), remoting and timers.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Appended without a line break, so successive starts run together on one line of the
        ' startup log.
        File.AppendAllText(Application.StartupPath & "\logtdsserver.log", "start...")
        Dim FWDir As String = Application.StartupPath
        Dim IPAddress As String

        CreateLog("2", "Form1", "Form1_Load start1")

        Try
            ' Forces TLS 1.2 for every HTTPS connection made through ServicePointManager in this
            ' process.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            ' Starts from the hi-IN culture but replaces its date format so the short date pattern
            ' is dd/MM/yyyy; only the current (UI) thread gets this culture.
            Dim culture As New CultureInfo("hi-IN")
            Dim dtFormatInfo As New DateTimeFormatInfo
            CreateLog("3", "Form1", "Form1_Load start1")
            dtFormatInfo.ShortDatePattern = "dd/MM/yyyy"
            culture.DateTimeFormat = dtFormatInfo
            Thread.CurrentThread.CurrentCulture = culture
            CreateLog("4", "Form1", "Form1_Load start1")
        Catch ex As Exception
            CreateLog(ex.Message, "Form1", "Form1_Load start1")
        End Try

        CreateLog("6", "Form1", "Form1_Load start1")
        ' CheckInstance is true when more than one process shares this process name, meaning
        ' another copy is already running; End stops this one before anything is killed, renamed
        ' or reinstalled.
        If CheckInstance() Then
            End
        End If
        CreateLog("Instance Checked", "Form1", "Form1_Load start1")

        ' The MyISAM install flag is set only when InnoDbEngine.dll is absent from the startup
        ' folder; the MyISAM mode flag below is set regardless.
        If IO.File.Exists(Application.StartupPath + "\InnoDbEngine.dll") Then
            Glb_InstallMySQLMyISAM = False
        Else
            Glb_InstallMySQLMyISAM = True
        End If

        Glb_IsMyISAM = True

        ' The old server process is killed before its executable is renamed, because a running
        ' executable cannot be deleted.
        StopOldServerAndRename("TDSServer.NET")
        CreateLog("TDSServer.NET Closed And Renamed", "Form1", "Form1_Load start2")

        ' Must succeed before the drive-based paths below are built; a false result ends the
        ' program after the message.
        If CheckMySqlPathDrive() = False Then
            MsgBox("Problem in MYSQL Drive Configuration File" & vbCrLf & "Please contact to vendor ", MsgBoxStyle.Critical, "Web-e-TDS")
            End
        End If


        FindMYSQLEngine()

        ' Both paths start from the drive letter found by CheckMySqlPathDrive, e.g. "D" gives
        ' "D:\Program Files\MySql\..." here; InstallTaxSrv later reads and writes Path.xml inside
        ' XMLFilePath.
        XMLFilePath = GlobalMySqlDrivepath & ":\Program Files\MySql\MySQL Server 5.0"
        WinInstallPath = GlobalMySqlDrivepath & ":\Program Files\MySQL\TDSData\"

        IPAddress = Dns.GetHostName

        ' The tray tooltip shows the machine name in UNC form and switches from the loading text
        ' to the running text at the end of this method.
        NotifyIcon1.Text = "Loading - \\" & IPAddress & "- TDS E Server."
        Try
            NotifyIcon1.Icon = New Icon(Application.StartupPath + "\brasatia3.ico")
        Catch ex As Exception
            CreateLog("Error : " & ex.Message, "NotifyIcon1.Icon 1", "NotifyIcon1.Icon 1")
        End Try

        Startup()

        AddColumnInActiveUser()
        DeleteShortCut()
        CreateLog("", "CheckLastReg", "Starting Check Last Reg.")

        ' The remoting endpoint is registered before the background worker starts; if the network
        ' is down, a retry timer is armed inside RegisterRemoteClass.
        RegisterRemoteClass()
        BkGdWorkerSetActiveYear.RunWorkerAsync()

        CreateLog("", "TaxSrv", "Installing Tax Srv.")
        ' Each installer method handles its own errors, so a failing service setup never aborts
        ' the rest of the load.
        InstallTaxSrv()
        InstallStagingWService()
        CreateLog("", "TaxSrv", "Installed Tax Srv.")
        ' CurrentDate and InsertedDate start equal; the date timer only acts once GetCurrentDate
        ' returns a larger numeric value than InsertedDate.
        CurrentDate = GetCurrentDate()
        InsertedDate = CurrentDate

        CreateLog("", "After CurrentDate", "CurrentDate : " & CurrentDate)

        Dim intScreenWidth = Screen.GetWorkingArea(Me).Width
        Dim intScreenHeight = Screen.GetWorkingArea(Me).Height

        ' Placing the top edge at working-area height plus form height puts the form fully below
        ' the visible area, e.g. with a 1040-pixel working area and a 300-pixel form the top sits
        ' at 1340.
        Me.Location = New Point(intScreenWidth - Me.Width, intScreenHeight + Me.Height)
        CreateLog("", "After Location Set", "Me.Location ")

        InsertTdsFwVersionIntoUserData("Fw45")
        NotifyIcon1.Text = "Running - \\" & IPAddress & "- TDS E Server."
        ' Started only after InsertedDate is set, so the first tick compares against this load's
        ' date.
        tmr_CheckDate.Enabled = True

        CreateLog("", "Befre Me.Hide()", "Me.Hide() ")
        ' The form stays hidden; the user interacts through the tray icon and its menu.
        Me.Hide()
        CreateLog("", "After Me.Hide()", "Me.Hide() ")

        Try
            NotifyIcon1.Icon = New Icon(Application.StartupPath + "\brasatia1.ico")
        Catch ex As Exception
            CreateLog("Error : " & ex.Message, "NotifyIcon1.Icon 2", "NotifyIcon1.Icon 2")
        End Try

    End Sub

    ''' <summary>
    ''' Runs a console program hidden, waits at most two seconds for it to exit, then reads its
    ''' whole standard output; any failure yields an empty string.
    ''' </summary>
    Public Function GetCommandOutputNew(ByVal FileName As String, ByVal Parameters As String) As String
        Dim result As String = String.Empty
        Try

            Dim cmdProcess As New Process
            cmdProcess.StartInfo.FileName = FileName
            cmdProcess.StartInfo.Arguments = Parameters
            cmdProcess.StartInfo.RedirectStandardOutput = True
            cmdProcess.StartInfo.UseShellExecute = False
            cmdProcess.StartInfo.CreateNoWindow = True
            cmdProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            cmdProcess.StartInfo.ErrorDialog = False
            cmdProcess.Start()
            cmdProcess.WaitForExit(2000)
            ' ReadToEnd returns only when the child closes its output, so this can still block
            ' after the two-second wait has elapsed.
            result = cmdProcess.StandardOutput.ReadToEnd()
        Catch ex As Exception

        End Try
        ' IIf returns Object, so the result is converted back to String on return.
        Return IIf(result Is Nothing, String.Empty, result)
    End Function

    ''' <summary>
    ''' Brings the service built from TaxSrv.exe to a running state from this folder: it removes a
    ''' copy registered from another folder, installs it if missing, swaps in a pending TaxSrv1.exe,
    ''' fixes Path.xml and the autorun entries, and finally starts the service if it is stopped.
    ''' </summary>
    Private Sub InstallTaxSrv()
        CreateLog("", "CheckService :: ", CheckService("BrasatiaServer"))
        Dim serviceCommand As String
        CreateLog("BrasatiaServer servise exist", "Form1", "InstallTaxSrv")
        ' WMIC prints a "PathName" header followed by the quoted executable path; removing the
        ' header text and all quotes and trimming leaves just the path, or an empty string if the
        ' service does not exist.
        serviceCommand = GetCommandOutputNew("wmic.exe", "service BrasatiaServer get PathName").Replace("PathName", "").Replace("""", "").Trim()
        CreateLog("BrasatiaServer service path=" + serviceCommand, "Form1", "InstallTaxSrv")
        ' The service is removed only when its directory contains the marker folder name
        ' (case-insensitive) and is not the current startup folder, e.g. an install at
        ' C:\Old\RenvelinServer\TaxSrv.exe while running from D:\New\RenvelinServer; this lets the
        ' install step below re-register it from here.
        If serviceCommand.Trim().Length > 0 AndAlso Path.GetDirectoryName(serviceCommand).Trim().ToUpper().Contains("RENVELINSERVER") AndAlso Path.GetDirectoryName(serviceCommand).Trim().ToUpper() <> Application.StartupPath.Trim().ToUpper() Then
            CreateLog("RENVELINSERVER found in path", "Form1", "InstallTaxSrv")
            Try
                Dim myprocess As Process = New Process()
                myprocess.StartInfo.FileName = "Net.exe"
                myprocess.StartInfo.Arguments = "Stop BrasatiaServer"
                myprocess.Start()
                myprocess.WaitForExit()
            Catch ex As Exception
                CreateLog("Exception while stop Srvice=" + ex.Message, "Form1", "InstallTaxSrv")
            End Try
            CreateLog("Stop BrasatiaServer", "Form1", "InstallTaxSrv")
            Try
                Dim myprocess As Process = New Process()
                ' sc delete removes the service registration so CheckService returns false below
                ' and triggers a fresh install.
                myprocess.StartInfo.FileName = "sc"
                myprocess.StartInfo.Arguments = "delete BrasatiaServer"
                myprocess.Start()
                myprocess.WaitForExit()
            Catch ex As Exception
                CreateLog("Exception while delete Srvice=" + ex.Message, "Form1", "InstallTaxSrv")
            End Try
            CreateLog("delete BrasatiaServer", "Form1", "InstallTaxSrv")
        End If

        ' Installation is attempted only when the service is not registered; if it already exists,
        ' none of this block runs.
        If CheckService("BrasatiaServer") = False Then

            Dim WinPath As String = ""
            WinPath = Environment.GetEnvironmentVariable("windir")

            If Directory.Exists(WinPath & "\Microsoft.NET") Then
                If Directory.Exists(WinPath & "\Microsoft.NET\Framework") Then

                    ' The newer framework folder is preferred; the older one is used only when the
                    ' newer folder is absent, and each needs TaxSrv.exe in the startup folder.
                    If Directory.Exists(WinPath & "\Microsoft.NET\Framework\v4.0.30319") Then
                        If File.Exists(Application.StartupPath & "\TaxSrv.Exe") Then
                            Dim ReqDir As New System.IO.FileInfo(WinPath & "\Microsoft.NET\Framework\v4.0.30319\InstallUtil.exe")
                            Dim ReqFile As New System.IO.FileInfo(Application.StartupPath & "\TaxSrv.exe")
                            WinPath = """" & ReqDir.FullName & """" & " " & """" & ReqFile.FullName & """"

                            Try
                                ' Shell waits for InstallUtil to finish, so Path.xml is only
                                ' updated after the install has run; exceptions are ignored.
                                Shell(WinPath, AppWinStyle.NormalFocus, True)
                                AddPathInXML()
                                RemoveAutoRun()
                            Catch ex As Exception

                            End Try
                        Else
                            CreateLog("Unable to find required Server files.", "TDS Server", "Error occur... Form1 CreateXMLFile()")
                        End If
                    ElseIf Directory.Exists(WinPath & "\Microsoft.NET\Framework\v2.0.50727") Then
                        If File.Exists(Application.StartupPath & "\TaxSrv.Exe") Then
                            Dim ReqDir As New System.IO.FileInfo(WinPath & "\Microsoft.NET\Framework\v2.0.50727\InstallUtil.exe")
                            Dim ReqFile As New System.IO.FileInfo(Application.StartupPath & "\TaxSrv.exe")
                            WinPath = """" & ReqDir.FullName & """" & " " & """" & ReqFile.FullName & """"
                            Try
                                Shell(WinPath, AppWinStyle.NormalFocus, True)
                                AddPathInXML()
                                RemoveAutoRun()
                            Catch ex As Exception

                            End Try
                        Else
                            CreateLog("Unable to find required Server files.", "TDS Server", "Error occur... Form1 CreateXMLFile()")
                        End If
                    Else
                        CreateLog("Unable to find Framework directory.", "TDS Server", "Error occur... Form1 CreateXMLFile()")
                    End If
                End If
            End If

        End If
        Try

            ' A TaxSrv1.exe in the startup folder is a pending replacement: the service is stopped
            ' so the file is not locked, the new file replaces TaxSrv.exe, and the service is
            ' started again.
            If File.Exists(Application.StartupPath & "\TaxSrv1.exe") Then


                Try
                    Dim myprocess As Process = New Process()
                    myprocess.StartInfo.FileName = "Net.exe"
                    myprocess.StartInfo.Arguments = "Stop BrasatiaServer"
                    myprocess.Start()
                    myprocess.WaitForExit()
                Catch ex As Exception

                End Try

                If File.Exists(Application.StartupPath & "\TaxSrv.exe") Then
                    File.Delete(Application.StartupPath & "\TaxSrv.exe")
                End If

                File.Copy(Application.StartupPath & "\TaxSrv1.exe", Application.StartupPath & "\TaxSrv.exe", True)
                File.Delete(Application.StartupPath & "\TaxSrv1.exe")

                Try
                    Dim myprocess As Process = New Process()
                    myprocess.StartInfo.FileName = "Net.exe"
                    myprocess.StartInfo.Arguments = "Start BrasatiaServer"
                    myprocess.Start()
                    myprocess.WaitForExit()
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception

        End Try
        ' Path.xml is created fresh when missing; otherwise its entries are updated and the old
        ' autorun registry values and startup shortcuts are removed.
        If File.Exists(XMLFilePath & "\Path.xml") = False Then
            CreateXMLFile()
        Else
            AddPathInXML()
            RemoveAutoRun()
            DeleteStartupTDSserver()
            DeleteallUserStartupTdsserver()
        End If
        CreateLog("BrasatiaServer Service Start Check", "Form1", "InstallTaxSrv")
        ' Final check: if the service exists but is not running, it is started with net start and
        ' the call waits for that command to finish.
        If CheckService("BrasatiaServer") = True Then
            CreateLog("BrasatiaServer Service found", "Form1", "InstallTaxSrv")
            Try
                Dim objService As ServiceController
                objService = New ServiceController("BrasatiaServer")
                If objService.Status <> ServiceControllerStatus.Running Then
                    CreateLog("BrasatiaServer Service Start Again Not Running", "Form1", "InstallTaxSrv")
                    Dim myprocess As Process = New Process()
                    myprocess.StartInfo.FileName = "Net.exe"
                    myprocess.StartInfo.Arguments = "Start BrasatiaServer"
                    myprocess.Start()
                    myprocess.WaitForExit()
                    CreateLog("BrasatiaServer Service Started Again", "Form1", "InstallTaxSrv")
                End If

            Catch ex As Exception
                CreateLog("BrasatiaServer Service Start Again Exception=" + ex.Message, "Form1", "InstallTaxSrv")
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Does the same install, pending-replacement swap and start-if-stopped sequence for the
    ''' staging service built from TDS_WindowsService.exe, but only when a staging.txt marker file
    ''' exists in the startup folder.
    ''' </summary>
    Private Sub InstallStagingWService()
        CreateLog("Start", Me.Name, "InstallStagingWService()")
        Try
            ' Without staging.txt nothing here runs, so the staging service is neither installed
            ' nor started.
            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath + "\staging.txt") Then
                CreateLog("staging.txt Found.", Me.Name, "InstallStagingWService()")
                If CheckService("WebteltdsServiceUtil") = False Then
                    CreateLog("WebteltdsServiceUtil not Found.", Me.Name, "InstallStagingWService()")
                    Dim WinPath As String = ""
                    WinPath = Environment.GetEnvironmentVariable("windir")
                    CreateLog("windir path = " & WinPath, Me.Name, "InstallStagingWService()")
                    If Directory.Exists(WinPath & "\Microsoft.NET") Then
                        If Directory.Exists(WinPath & "\Microsoft.NET\Framework") Then

                            ' Only the newer framework's InstallUtil is used here; there is no
                            ' fallback to an older framework folder.
                            If Directory.Exists(WinPath & "\Microsoft.NET\Framework\v4.0.30319") Then
                                If File.Exists(Application.StartupPath & "\TDS_WindowsService.exe") Then
                                    CreateLog("TDS_WindowsService.exe  Found.", Me.Name, "InstallStagingWService()")
                                    Dim ReqDir As New System.IO.FileInfo(WinPath & "\Microsoft.NET\Framework\v4.0.30319\InstallUtil.exe")
                                    Dim ReqFile As New System.IO.FileInfo(Application.StartupPath & "\TDS_WindowsService.exe")
                                    WinPath = """" & ReqDir.FullName & """" & " " & """" & ReqFile.FullName & """"
                                    CreateLog("InstallUtil path = " & WinPath, Me.Name, "InstallStagingWService()")
                                    Try
                                        Shell(WinPath, AppWinStyle.NormalFocus, True)
                                    Catch ex As Exception
                                        CreateLog("InstallUtil Exception = " & ex.Message, Me.Name, "InstallStagingWService()")
                                    End Try
                                Else
                                    CreateLog("TDS_WindowsService.exe file not found.", Me.Name, "InstallStagingWService()")
                                End If
                            Else
                                CreateLog(WinPath & "Microsoft.NET\Framework\v4.0.30319 Not found.", Me.Name, "InstallStagingWService()")
                            End If
                        Else
                            CreateLog(WinPath & "Microsoft.NET\Framework\v4.0.30319 Not found.", Me.Name, "InstallStagingWService()")
                        End If
                    End If
                Else
                    CreateLog("WebteltdsServiceUtil Found.", Me.Name, "InstallStagingWService()")
                End If
                Try
                    ' TDS_WindowsService1.exe is a pending replacement: stop the service, replace
                    ' the executable, start it again.
                    If File.Exists(Application.StartupPath & "\TDS_WindowsService1.exe") Then
                        Try
                            Dim myprocess As Process = New Process()
                            myprocess.StartInfo.FileName = "Net.exe"
                            myprocess.StartInfo.Arguments = "Stop WebteltdsServiceUtil"
                            myprocess.Start()
                            myprocess.WaitForExit()
                        Catch ex As Exception

                        End Try
                        If File.Exists(Application.StartupPath & "\TDS_WindowsService.exe") Then
                            File.Delete(Application.StartupPath & "\TDS_WindowsService.exe")
                        End If
                        File.Copy(Application.StartupPath & "\TDS_WindowsService1.exe", Application.StartupPath & "\TDS_WindowsService.exe", True)
                        File.Delete(Application.StartupPath & "\TDS_WindowsService1.exe")
                        Try
                            Dim myprocess As Process = New Process()
                            myprocess.StartInfo.FileName = "Net.exe"
                            myprocess.StartInfo.Arguments = "Start WebteltdsServiceUtil"
                            myprocess.Start()
                            myprocess.WaitForExit()
                        Catch ex As Exception

                        End Try
                    End If
                    ' Runs even when no replacement was found, so a stopped staging service is
                    ' always restarted at load.
                    If CheckService("WebteltdsServiceUtil") = True Then
                        CreateLog("BrasatiaServer Service found", "Form1", "InstallTaxSrv")
                        Try
                            Dim objService As ServiceController
                            objService = New ServiceController("WebteltdsServiceUtil")
                            If objService.Status <> ServiceControllerStatus.Running Then
                                Dim myprocess As Process = New Process()
                                myprocess.StartInfo.FileName = "Net.exe"
                                myprocess.StartInfo.Arguments = "Start WebteltdsServiceUtil"
                                myprocess.Start()
                                myprocess.WaitForExit()
                            End If
                        Catch ex As Exception
                            CreateLog("BrasatiaServer Service Start Again Exception= " + ex.Message, "Form1", "InstallTaxSrv")
                        End Try
                    End If
                Catch ex As Exception
                    CreateLog("WebteltdsServiceUtil while running Exception = " + ex.Message, Me.Name, "WebteltdsServiceUtil")
                End Try
            End If

        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, Me.Name, "InstallStagingWService")
        End Try
    End Sub

    ''' <summary>
    ''' Removes this program's autorun entries from the current user's and the machine's Run keys
    ''' and deletes a startup-folder shortcut, so starting at logon is left to the services
    ''' installed above.
    ''' </summary>
    Private Sub RemoveAutoRun()
        Try
            Dim key As RegistryKey = Registry.CurrentUser
            ' OpenSubKey with writable True is needed for DeleteValue; if the key cannot be opened
            ' it returns Nothing, and the resulting exception is logged.
            key = key.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            If key.GetValue("TDSSER~1") IsNot Nothing Then
                key.DeleteValue("TDSSER~1")
            End If
            If key.GetValue("TDS-Server") IsNot Nothing Then
                key.DeleteValue("TDS-Server")
            End If
            If key.GetValue("Web-E-TDSServer") IsNot Nothing Then
                key.DeleteValue("Web-E-TDSServer")
            End If
            If key.GetValue("GalroDor") IsNot Nothing Then
                key.DeleteValue("GalroDor")
            End If
            key = Nothing
        Catch ex As Exception
            CreateLog(ex.Message, "TDS Server", "Error occur... Form1 CreateXMLFile()")
        End Try

        Try
            ' Writing under HKLM needs administrative rights; failures here are silently ignored
            ' and the HKCU cleanup above is unaffected.
            Dim key As RegistryKey = Registry.LocalMachine
            key = key.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            If key.GetValue("TDSSER~1") IsNot Nothing Then
                key.DeleteValue("TDSSER~1")
            End If
            If key.GetValue("TDS-Server") IsNot Nothing Then
                key.DeleteValue("TDS-Server")
            End If
            If key.GetValue("Web-E-TDSServer") IsNot Nothing Then
                key.DeleteValue("Web-E-TDSServer")
            End If
        Catch ex As Exception
        End Try
        Try
            ' The drive letter comes from the first character of the Programs folder path, and the
            ' rest is the legacy All Users startup-folder layout.
            Dim StartupStr As String = Strings.Left(Environment.GetFolderPath(Environment.SpecialFolder.Programs), 1) & ":\Documents and Settings\All Users\Start Menu\Programs\Startup"
            If File.Exists(StartupStr & "\TdsServerNet.lnk") Then
                File.Delete(StartupStr & "\TdsServerNet.lnk")
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "TDS Server", "Error occur... Form1 CreateXMLFile()")
        End Try

    End Sub


    ''' <summary>
    ''' Overwrites Path.xml with a root element that holds a single entry pointing at the executable
    ''' in the startup folder.
    ''' </summary>
    Private Sub CreateXMLFile()
        Try
            Dim tdsPath As String = Path.Combine(Application.StartupPath, "GalroDor.exe")
            Dim sFilePath As String = Path.Combine(XMLFilePath, "Path.xml")

            Using writer As StreamWriter = New StreamWriter(sFilePath, False)
                writer.WriteLine("<root>")
                ' SecurityElement.Escape turns characters such as & and < in the path into XML
                ' entities so the file stays well-formed.
                writer.WriteLine("<a>" + System.Security.SecurityElement.Escape(tdsPath) + "</a>")
                writer.WriteLine("</root>")
            End Using
        Catch ex As Exception
            CreateLog(ex.Message, "TDS Server", "Error occur... Form1 CreateXMLFile().")
        End Try
    End Sub
    ''' <summary>
    ''' Ensures Path.xml lists this program's executable and drops entries for the two legacy server
    ''' executables, rebuilding the file from scratch if it cannot be parsed or rewritten.
    ''' </summary>
    Private Sub AddPathInXML()
        If File.Exists(XMLFilePath & "\Path.xml") = False Then
            CreateXMLFile()
        Else
            Dim xmldoc As New XmlDocument
            Dim isExist As Boolean = False
            Try


                xmldoc.Load(XMLFilePath & "\Path.xml")
                Dim nodeList As XmlNodeList
                nodeList = xmldoc.SelectNodes("root/a")

                For Each nod As XmlNode In nodeList

                    ' Only the file-name part of each entry is checked, so an entry for the
                    ' executable in any folder counts as present and no second entry is added.
                    If Path.GetFileName(nod.InnerText).Contains("GalroDor.exe") Then
                        isExist = True
                    End If
                Next

                Dim checkIsRoot As Boolean = False
                ' The file is rewritten line by line rather than through the XmlDocument, so the
                ' result depends on "<root>" being on a line of its own, as CreateXMLFile writes
                ' it.
                Dim lines As String() = File.ReadAllLines(XMLFilePath & "\Path.xml")
                Dim writer As StreamWriter = New StreamWriter(XMLFilePath & "\Path.xml", False)
                For Each line As String In lines
                    ' Lines naming either legacy executable are dropped (case-insensitive); every
                    ' other line is copied unchanged.
                    If Not line.ToUpper().Trim().Contains("WEB-E-TDSSERVER.EXE") AndAlso Not line.ToUpper().Trim().Contains("TDSSERVER.NET.EXE") Then
                        writer.WriteLine(line)
                        If line.Trim().ToLower().Contains("<root>") Then
                            checkIsRoot = True
                        End If
                    End If

                    ' The new entry is written straight after the <root> line and only once. E.g.
                    ' lines "<root>", "<a>...\TDSServer.NET.exe</a>", "</root>" become "<root>",
                    ' the new entry, "</root>".
                    If Not isExist Then
                        If checkIsRoot Then
                            isExist = True
                            writer.WriteLine("<a>" + System.Security.SecurityElement.Escape(Application.StartupPath + "\GalroDor.exe") + "</a>")
                        End If
                    End If
                Next

                writer.Flush()
                writer.Close()
                writer.Dispose()
            Catch ex As Exception
                ' Any parse or write failure replaces the file with a fresh one holding only the
                ' current executable, losing any other entries.
                File.Delete(XMLFilePath & "\Path.xml")
                CreateXMLFile()
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Asks WMI for a Win32_Service with exactly this name and returns true if a row with a
    ''' non-empty name comes back; no match or an exception leaves the default False.
    ''' </summary>
    Private Function CheckService(ByVal Name As String) As Boolean
        Try

            Dim objServices, objService
            ' Backslashes and single quotes are escaped so the name can sit inside the quoted WQL
            ' string literal.
            objServices = GetObject("winmgmts:").ExecQuery("Select Name from Win32_Service where Name = '" & Name.Replace("\", "\\").Replace("'", "\'") & "'")
            For Each objService In objServices
                ' Len returns an Integer, which If treats as true when non-zero.
                If Len(objService.Name) Then CheckService = True
            Next
            objServices = Nothing

        Catch ex As Exception
            CreateLog(ex.Message, "TDS Server", "Error occur... Form1 CheckServices().")
        End Try
    End Function

    ''' <summary>
    ''' Reads the server name from Config\tdsserverconfig.xml and asks the data layer to add the
    ''' IsDefaultActive column to the activeuser table, logging whether that call reported success.
    ''' </summary>
    Private Sub AddColumnInActiveUser()
        Dim XMLDoc As New XmlDocument
        Dim serverName As String
        Try
            If Directory.Exists(Application.StartupPath & "\Config") Then
                If File.Exists(Application.StartupPath & "\Config\tdsserverconfig.xml") Then
                    XMLDoc.Load(Application.StartupPath & "\Config\tdsserverconfig.xml")
                    Dim nodeList As XmlNodeList = XMLDoc.GetElementsByTagName("ServerName")
                    ' Only the first ServerName element is used; if the folder or file is missing,
                    ' serverName stays unset and is passed on as Nothing.
                    serverName = nodeList(0).InnerText
                End If
            End If
        Catch ex As Exception
        End Try
        Dim str As String = "alter table activeuser add column IsDefaultActive Int NOT NULL DEFAULT 0"
        Dim dbSetup As New clsDALC.Database_Setup
        If dbSetup.UpdateTableActivUser(str, serverName) Then
            CreateLog("Column added in ActiveUSer", "CheckCurrentDate", Now.Date.Date.ToString)
        Else
            CreateLog("Column not added in ActiveUSer", "CheckCurrentDate", Now.Date.Date.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Opens the TCP remoting channel and publishes the remote class under the URI "TDSServer";
    ''' errors such as a port already in use are only logged.
    ''' </summary>
    Private Sub RegisterRemoteClass()
        Dim showMsg As String

        Try
            showMsg = "Step1"
            CreateLog(showMsg, Me.Name, "RegisterRemoteClass")
            ' With no network the retry timer is started, but registration below is still
            ' attempted at once.
            If NetworkInterface.GetIsNetworkAvailable() = False Then
                Timer_Chnl_Register.Enabled = True
            End If
            showMsg = "Step2"
            CreateLog(showMsg, Me.Name, "RegisterRemoteClass")
            ' The port comes from getPortServer; false means the channel is registered without
            ' enforcing security.
            ChannelServices.RegisterChannel(New TcpChannel(getPortServer()), False)
            RemotingConfiguration.CustomErrorsMode = CustomErrorsModes.Off
            showMsg = "Step3"
            CreateLog(showMsg, Me.Name, "RegisterRemoteClass")

            ' Singleton mode makes every client call share one server-side instance of the remote
            ' class.
            RemotingConfiguration.RegisterWellKnownServiceType(GetType(DALC.GetRemoteClassObject), "TDSServer", WellKnownObjectMode.Singleton)
            showMsg = "Step4"
            CreateLog(showMsg, Me.Name, "RegisterRemoteClass")


        Catch ex As Exception
            showMsg = "Chennel Registration Error is : " & ex.Message
            CreateLog(showMsg, Me.Name, "RegisterRemoteClass")
        End Try
    End Sub

    ''' <summary>
    ''' Retries channel registration once the network becomes available: the first tick with the
    ''' network up only waits longer, and the next tick registers and stops the timer.
    ''' </summary>
    Private Sub Timer_Chnl_Register_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Chnl_Register.Tick
        Dim showMsg As String

        Try
            showMsg = "Step1"
            CreateLog(showMsg, Me.Name, "Timer_Chnl_Register_Tick")
            If NetworkInterface.GetIsNetworkAvailable() = True Then

                showMsg = "Step2"
                CreateLog(showMsg, Me.Name, "Timer_Chnl_Register_Tick")
                ' Lengthening the interval to 50000 ms gives the network about 50 seconds to
                ' settle before the real registration.
                If Not ChnlRegisterWaited Then
                    ChnlRegisterWaited = True
                    Timer_Chnl_Register.Interval = 50000
                    Exit Sub
                End If
                ' The timer is disabled before registering, so a registration error does not cause
                ' repeated attempts.
                Timer_Chnl_Register.Enabled = False
                showMsg = "Step3"
                CreateLog(showMsg, Me.Name, "Timer_Chnl_Register_Tick")
                ChannelServices.RegisterChannel(New TcpChannel(getPortServer()), False)
                RemotingConfiguration.CustomErrorsMode = CustomErrorsModes.Off
                showMsg = "Step4"
                CreateLog(showMsg, Me.Name, "Timer_Chnl_Register_Tick")
                RemotingConfiguration.RegisterWellKnownServiceType(GetType(DALC.GetRemoteClassObject), "TDSServer", WellKnownObjectMode.Singleton)

                CreateLog("Channels Registered. After Enable NET", Me.Name, "RegisterRemoteClass")
            End If

        Catch ex As Exception
            showMsg = "After Enable NET Chennel Registration Error is : " & ex.Message
            CreateLog(showMsg, Me.Name, "RegisterRemoteClass")
        End Try
    End Sub
    ''' <summary>
    ''' Replaces Liveupdate.exe with a pending LiveUpdate1.exe when one exists; every error is
    ''' ignored.
    ''' </summary>
    Private Sub UpdateLiveUpdate()

        Try
            If File.Exists(Application.StartupPath & "\LiveUpdate1.exe") Then
                If File.Exists(Application.StartupPath & "\Liveupdate.exe") Then
                    File.Delete(Application.StartupPath & "\Liveupdate.exe")
                End If
                File.Copy(Application.StartupPath & "\LiveUpdate1.exe", Application.StartupPath & "\Liveupdate.exe", True)
                File.Delete(Application.StartupPath & "\LiveUpdate1.exe")
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Establishes the drive letter of the MySQL installation in GlobalMySqlDrivepath and returns
    ''' true only when a non-empty letter ends up read from Config\MySqlPathDrive.xml.
    ''' </summary>
    Private Function CheckMySqlPathDrive() As Boolean
        Try
            CheckMySqlPathDrive = False
            Dim Result As Boolean
            ' The service name defaults to this value and is overridden by
            ' Config\MySqlServiceName.xml when present; an empty name read from that file falls
            ' back to the default.
            Dim MySQLServiceName As String = "Mysqlwebtel005"
            If File.Exists(Application.StartupPath & "\Config\MySqlServiceName.xml") Then
                MySQLServiceName = ReadMySqlSerivceName()
            End If
            If MySQLServiceName.Trim.Length > 0 Then
                ' GetServiceStatus reports through Result; a false value means the service was not
                ' found to be running, so the user is asked to pick the drive.
                GetServiceStatus(MySQLServiceName, Result)
            Else
                GetServiceStatus("Mysqlwebtel005", Result)
            End If

            CreateLog("result = " & Result, Me.Name, "CheckMySqlPathDrive")
            If Result = False Then
                Dim MyFrmDriveList As New Frm_DriveList()
                MyFrmDriveList.ShowDialog()
            Else
                Try

                    ' The drive file is rewritten when it is missing or when the MySQL folder does
                    ' not exist on the drive it names; if reading the file throws, it is rewritten
                    ' anyway.
                    If File.Exists(Application.StartupPath & "\Config\MySqlPathDrive.xml") = False Or Directory.Exists(ReadMySqlPathDrive() & ":\Program Files\MySQL\MySQL Server 5.0") = False Then
                        WriteMySQLDriveName()
                        CreateLog("WriteMySQLDriveName", Me.Name, "CheckMySqlPathDrive")
                    End If
                Catch ex As Exception
                    CreateLog("WriteMySQLDriveName Exception = " & ex.Message, Me.Name, "CheckMySqlPathDrive")
                    WriteMySQLDriveName()
                    CreateLog("WriteMySQLDriveName", Me.Name, "CheckMySqlPathDrive")
                End Try
            End If

            ' Reached with no file, or with an empty letter, the function returns its default
            ' False, which makes Form1_Load stop the program.
            If File.Exists(Application.StartupPath & "\Config\MySqlPathDrive.xml") Then
                CreateLog("MySqlPathDrive.xml found", Me.Name, "CheckMySqlPathDrive")
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
                CreateLog("GlobalMySqlDrivepath = " & GlobalMySqlDrivepath, Me.Name, "CheckMySqlPathDrive")
                If GlobalMySqlDrivepath.Trim().Length > 0 Then
                    Return True
                End If
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, Me.Name, "CheckMySqlPathDrive")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Kills every process with the given name and then moves the old executable aside as
    ''' TDSServer.NET_old.exe.
    ''' </summary>
    Private Sub StopOldServerAndRename(ByVal strOldServerName)
        Try
            Dim prs As Process()

            prs = Process.GetProcessesByName(strOldServerName)
            For Each p As Process In prs
                Try
                    p.Kill()
                Catch ex As Exception
                    CreateLog("Kill process Exception = " & ex.Message, "Form1", "StopOldServer")
                End Try
            Next
            If File.Exists(Application.StartupPath & "\TDSServer.NET.exe") Then
                ' Copy-then-delete acts as a rename that overwrites an earlier _old copy; if the
                ' delete fails, the exception is logged and the original file stays.
                File.Copy(Application.StartupPath & "\TDSServer.NET.exe", Application.StartupPath & "\TDSServer.NET_old.exe", True)
                File.Delete(Application.StartupPath & "\TDSServer.NET.exe")
            End If
        Catch ex As Exception
            CreateLog("StopOldServerAndRename Exception = " & ex.Message, "Form1", "StopOldServerAndRename")
        End Try
    End Sub

    ''' <summary>
    ''' The current process is included in the count, so more than one match means another copy is
    ''' running.
    ''' </summary>
    Private Function CheckInstance() As Boolean
        Dim retflg As Boolean = False
        Dim strProcName As String = Process.GetCurrentProcess.ProcessName
        If Process.GetProcessesByName(strProcName).Length > 1 Then
            retflg = True
        End If
        Return retflg
    End Function
    ''' <summary>
    ''' Reports whether a program is running, checking first by exact process name, then by its 8.3
    ''' short executable name in the given folder, then by scanning every process's name and
    ''' main-module path.
    ''' </summary>
    Private Function IsProcessRunningInstance(ByVal strProcessName As String, ByVal DirName As String) As Boolean

        Dim retFlg As Boolean = False
        If Process.GetProcessesByName(strProcessName).Length > 0 Then
            retFlg = True
        Else
            DirName = Path.GetDirectoryName(DirName) & "\"

            ' Short names take the first six characters plus "~n", e.g. "Web-E-TDSServer" becomes
            ' "Web-E-", so the candidates are "Web-E-~1.exe" to "Web-E-~10.exe" in the folder of
            ' DirName.
            Dim strProcName As String = IIf(strProcessName.Length > 6, strProcessName.Substring(0, 6), strProcessName).ToString

            Dim shortName As String = DirName & strProcName

            CreateLog("shortProcName = " & strProcName, "Frm_Splash", "CheckServerInstance")
            CreateLog("shortName = " & shortName, "Frm_Splash", "CheckServerInstance")

            For count As Integer = 1 To 10
                CreateLog("shortProcName = " & strProcName & "~" & count, "Frm_Splash", "CheckServerInstance")
                Dim strFullPath As String = Path.GetFullPath(shortName & "~" & count & ".exe")
                CreateLog("strFullPath = " & strFullPath, "Frm_Splash", "CheckServerInstance")
                If File.Exists(strFullPath) Then
                    CreateLog(strFullPath & " ProcName Found", "Frm_Splash", "KillProcess")
                    ' The first candidate that exists and whose name contains the full process
                    ' name ends the loop, whether or not a process with that short name is
                    ' running.
                    If Path.GetFileName(strFullPath).ToLower.Trim.Contains(strProcessName.ToLower.Trim) Then
                        CreateLog(strProcessName & " strProcessName Match", "Frm_Splash", "KillProcess")
                        If Process.GetProcessesByName(strProcName & "~" & count).Length > 0 Then
                            retFlg = True
                            Exit For
                        Else
                            Exit For
                        End If
                    Else
                        CreateLog(strProcessName & " strProcessName not Match", "Frm_Splash", "KillProcess")
                        Continue For
                    End If
                Else
                    CreateLog(strFullPath & " ProcName not Found", "Frm_Splash", "KillProcess")
                    Continue For
                End If
            Next

            ' Fallback scan: a process matches if its name equals the given name or its
            ' main-module path contains it, both case-insensitive.
            If retFlg = False Then
                For Each proc As Process In Process.GetProcesses
                    CreateLog("proc.ProcessName = " & proc.ProcessName, "Frm_Splash", "CheckServerInstance")
                    If proc.ProcessName.ToLower.Trim = strProcessName.ToLower.Trim Then
                        retFlg = True
                        Exit For
                    Else
                        Try
                            ' Reading MainModule throws for processes this one may not inspect,
                            ' such as system processes; those are logged and skipped.
                            If proc.MainModule.FileName.ToLower.Trim.Contains(strProcessName.ToLower.Trim) Then
                                retFlg = True
                                Exit For
                            End If
                        Catch ex As Exception
                            CreateLog(" proc.MainModule.FileName Exception = " & ex.Message, "Frm_Splash", "CheckServerInstance")
                        End Try
                    End If
                Next
            End If
        End If
        Return retFlg
    End Function
    ''' <summary>
    ''' Rebuilds Config\MySqlPathDrive.xml from the drive letter of the MySQL service's executable,
    ''' or opens the drive-list form when no letter can be found.
    ''' </summary>
    Private Sub WriteMySQLDriveName()
        Try
            ' The old file is deleted first, so if no location is found below the file is left
            ' absent rather than stale.
            File.Delete(Application.StartupPath & "\Config\MySqlPathDrive.xml")
        Catch ex As Exception

        End Try
        Try
            Dim MySQLServiceName As String = "Mysqlwebtel005"
            If File.Exists(Application.StartupPath & "\Config\MySqlServiceName.xml") Then
                MySQLServiceName = ReadMySqlSerivceName()
            End If
            Dim Location As String = ""
            If MySQLServiceName.Trim.Length > 0 Then
                Location = FindMysqlLocationFromService(MySQLServiceName)
            Else
                Location = FindMysqlLocationFromService("Mysqlwebtel005")
            End If

            ' The file holds only the drive letter, e.g. <MYSQL>C</MYSQL>, which
            ' ReadMySqlPathDrive later returns.
            If Location.Trim.Length > 0 Then
                Dim xml As String = "<WEBETAX>" & vbCrLf
                xml = xml & "<MYSQL>" + Location + "</MYSQL>" & vbCrLf
                xml += "</WEBETAX>"
                Dim writer As StreamWriter
                writer = New StreamWriter(Application.StartupPath & "\Config\MySqlPathDrive.xml")
                writer.Write(xml)
                writer.Close()
                writer.Dispose()
            Else
                ' Start("Exists") configures the drive-list form before it is shown modally.
                Dim frmMySqlPath As New Frm_DriveList()
                frmMySqlPath.Start("Exists")
                frmMySqlPath.ShowDialog()
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, Me.Name, "WriteMySQLDriveName")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the drive letter of a service's executable from its registry ImagePath, or an empty
    ''' string if the key or value is missing, because the function value is set to "" before any
    ''' step can throw.
    ''' </summary>
    Private Function FindMysqlLocationFromService(ByVal ServiceName As String) As String
        Try
            FindMysqlLocationFromService = ""
            Dim MySQLKey As String = "SYSTEM\CurrentControlSet\Services\" & ServiceName
            Dim R As RegistryKey
            R = Registry.LocalMachine.OpenSubKey(MySQLKey)
            ' ImagePath may contain environment variables and surrounding quotes, which are
            ' expanded and stripped below.
            Dim str As String = R.GetValue("ImagePath").ToString()
            R.Close()
            ' Taking only the first character gives the drive, e.g. "C:\Program
            ' Files\...\mysqld.exe" yields "C".
            FindMysqlLocationFromService = Strings.Left(Environment.ExpandEnvironmentVariables(str).Trim(""""c), 1)
            Return FindMysqlLocationFromService
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Tidies desktop shortcuts and the legacy server executable: removes the old server shortcut
    ''' and executable, removes the main shortcut in one mode, and otherwise makes sure this
    ''' program's own desktop shortcut exists, creating it through WScript.Shell.
    ''' </summary>
    Private Sub DeleteShortCut()
        Try
            Dim objShell
            Dim objShortcut
            Dim StartupStr As String
            Dim strDestkop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

            ' Left(path, 26) keeps exactly "C:\Documents and Settings\" for a profile path in that
            ' layout, to which the All Users desktop path is appended.
            If File.Exists(strDestkop & "\Web-e-TDSServer.lnk") OrElse File.Exists(Strings.Left(strDestkop, 26) & "All Users\Desktop\Web-e-TDSServer.lnk") Then
                Try
                    File.Delete(strDestkop & "\Web-e-TDSServer.lnk")
                Catch ex As Exception
                    Try
                        ' After this fallback runs, strDestkop holds only that 26-character
                        ' prefix, so later checks that append "\..." to it look under that prefix
                        ' instead of the user's desktop.
                        strDestkop = Strings.Left(strDestkop, 26)
                        File.Delete(strDestkop & "All Users\Desktop\Web-e-TDSServer.lnk")
                    Catch exx As Exception
                    End Try
                End Try
            End If

            ' A running legacy executable is killed before deletion because a running file cannot
            ' be deleted.
            If File.Exists(Application.StartupPath & "\Web-E-TDSServer.exe") Then
                Try
                    If (IsProcessRunningInstance("Web-E-TDSServer", Application.StartupPath & "\Web-E-TDSServer.exe") = True) Then
                        KillProcess("Web-E-TDSServer", Application.StartupPath & "\Web-E-TDSServer.exe")
                    End If
                    File.Delete(Application.StartupPath & "\Web-E-TDSServer.exe")

                Catch ex As Exception
                    CreateLog("Delete Web-E-TDSServer.exe Exception = " & ex.Message, "Form1", "DeleteShortcut")
                End Try
            End If
            Try
                ' WScript.Shell is created through late-bound COM; if it is unavailable the method
                ' exits and no shortcut is created.
                objShell = CreateObject("WScript.Shell")
            Catch ex As Exception
                CreateLog(ex.Message, "Form1", "Error occur while WScript.Shell... Form1 DeleteShortCut()")
                Exit Sub
            End Try

            ' Left(path, 2) gives the drive such as "C:", used to reach the public desktop under
            ' \Users\Public.
            If File.Exists(strDestkop & "\WEB-e-TDS.lnk") Or File.Exists(Strings.Left(strDestkop, 26) & "All Users\Desktop\WEB-e-TDS.lnk") Then
                If File.Exists(Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\WEB-e-TDS.lnk") Then
                    CreateLog("Public WEB-e-TDS Shortcut Path = " & Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\WEB-e-TDS.lnk", "Form1", "DeleteShortcut")
                    Try
                        File.Delete(Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\WEB-e-TDS.lnk")
                    Catch ex As Exception
                        CreateLog("Delete WEB-e-TDS Public shortcut Exception = " & ex.Message, "Form1", "DeleteShortcut")
                    End Try
                End If
                ' IsCombo decides the mode: when true the main shortcut is removed and no shortcut
                ' of this program is created; when false the public copy of this program's
                ' shortcut is removed and a per-user one is ensured.
                If IsCombo Then
                    Try
                        File.Delete(strDestkop & "\WEB-e-TDS.lnk")
                    Catch ex As Exception
                        Try
                            strDestkop = Strings.Left(strDestkop, 26)
                            File.Delete(strDestkop & "All Users\Desktop\WEB-e-TDS.lnk")
                        Catch exx As Exception
                        End Try
                    End Try
                End If

                Try
                    If IsCombo = False Then
                        If File.Exists(Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\GalroDor.lnk") Then
                            CreateLog("Public GalroDor Shortcut Path = " & Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\GalroDor.lnk", "Form1", "DeleteShortcut")
                            Try
                                File.Delete(Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\GalroDor.lnk")
                            Catch ex As Exception
                                CreateLog("Delete GalroDor Public shortcut Exception = " & ex.Message, "Form1", "DeleteShortcut")
                            End Try
                        End If
                        ' An existing shortcut on the user or All Users desktop ends the method
                        ' with nothing created.
                        If File.Exists(strDestkop & "\GalroDor.lnk") Or File.Exists(Strings.Left(strDestkop, 26) & "All Users\Desktop\GalroDor.lnk") Then
                            Exit Sub
                        Else
                            StartupStr = objShell.SpecialFolders("Desktop")
                            objShortcut = objShell.CreateShortcut(StartupStr & "\GalroDor.lnk")
                            objShortcut.TargetPath = Application.StartupPath & "\GalroDor.exe"
                            ' WindowStyle 1 opens the target in a normal window.
                            objShortcut.WindowStyle = 1
                            objShortcut.IconLocation = Application.StartupPath & "\brasatia1.ICO"
                            objShortcut.Description = ""
                            objShortcut.WorkingDirectory = Application.StartupPath
                            objShortcut.Save()
                        End If
                    End If
                Catch ex As Exception
                End Try
            Else
                ' Same shortcut handling as above, for the case where the main shortcut was not
                ' found on the desktop.
                Try
                    If IsCombo = False Then
                        If File.Exists(Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\GalroDor.lnk") Then
                            CreateLog("Public GalroDor Shortcut Path = " & Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\GalroDor.lnk", "Form1", "DeleteShortcut")
                            Try
                                File.Delete(Strings.Left(strDestkop, 2) & "\Users\Public\Desktop\GalroDor.lnk")
                            Catch ex As Exception
                                CreateLog("Delete GalroDor Public shortcut Exception = " & ex.Message, "Form1", "DeleteShortcut")
                            End Try
                        End If

                        If File.Exists(strDestkop & "\GalroDor.lnk") Or File.Exists(Strings.Left(strDestkop, 26) & "All Users\Desktop\GalroDor.lnk") Then
                            Exit Sub
                        Else
                            StartupStr = objShell.SpecialFolders("Desktop")
                            objShortcut = objShell.CreateShortcut(StartupStr & "\GalroDor.lnk")
                            objShortcut.TargetPath = Application.StartupPath & "\GalroDor.exe"
                            objShortcut.WindowStyle = 1
                            objShortcut.IconLocation = Application.StartupPath & "\brasatia1.ICO"
                            objShortcut.Description = ""
                            objShortcut.WorkingDirectory = Application.StartupPath
                            objShortcut.Save()
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tmr_CheckDate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_CheckDate.Tick
        CheckCurrentDate()
    End Sub

    ''' <summary>
    ''' Compares today's numeric date with the last stored one and calls updatenewDate when it has
    ''' advanced; InsertedDate moves forward only when that update succeeds, so a failure is retried
    ''' on the next tick.
    ''' </summary>
    Private Sub CheckCurrentDate()

        ' GetCurrentDate's value is converted with CDbl, so it must be a numeric string; nothing
        ' happens when it is equal or smaller.
        If CDbl(GetCurrentDate()) > InsertedDate Then
            If updatenewDate() Then
                ' Val reads the leading number regardless of culture, stopping at the first
                ' character it cannot parse.
                InsertedDate = Val(GetCurrentDate)
                CreateLog("Updated Date", "CheckCurrentDate", Now.Date.Date.ToString)
            Else
                CreateLog("Error in Updating Date", "CheckCurrentDate", Now.Date.Date.ToString)
            End If
        End If
    End Sub

    Private Sub UserProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' End stops the process at once without raising form-closing events.
    ''' </summary>
    Private Sub CloseToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem1.Click
        End
    End Sub

    Private Sub ProxySettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProxySettingToolStripMenuItem.Click
        Dim frmproxy As New FrmProxySetting()
        frmproxy.Show()
    End Sub

    Private Sub LiveUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LiveUpdateToolStripMenuItem.Click
        Me.ForTH_Live()
    End Sub

    ''' <summary>
    ''' Finds the folder holding both tds.exe and Web-TDSADP.exe, saves it to Config\tdspath.txt and
    ''' launches Web-TDSADP.exe with the registration key as its argument.
    ''' </summary>
    Private Sub RegisterADPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterADPToolStripMenuItem.Click

        Dim Dialog As New FolderBrowserDialog()
        Dim drivePath = Environment.GetFolderPath(Environment.SpecialFolder.System).Substring(0, 1) & ":\"

        ' Both the 64-bit and 32-bit Program Files folders on the system drive are tried; the
        ' first one holding both executables wins.
        Dim possiblePath As String() = {Path.Combine(drivePath, "Program Files\Brasatia Galretec Pvt. Ltd\web E-TDS GoldQuarterly"), Path.Combine(drivePath, "Program Files (x86)\Brasatia Galretec Pvt. Ltd\web E-TDS GoldQuarterly")}
        Dim tdsPath As String = ""
        For Each dir As String In possiblePath
            Dim tdsFile As String = Path.Combine(dir, "tds.exe")
            Dim adpFile As String = Path.Combine(dir, "Web-TDSADP.exe")
            If File.Exists(tdsFile) AndAlso File.Exists(adpFile) Then
                tdsPath = dir
                Exit For
            End If
        Next

        ' Only when neither default folder works is the user asked; a folder missing either file,
        ' or a cancelled dialog, ends the method with nothing written.
        If String.IsNullOrEmpty(tdsPath) Then
            If Dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim selectedPath As String = Dialog.SelectedPath
                If Not File.Exists(Path.Combine(selectedPath, "tds.exe")) Then
                    MessageBox.Show("Could not find tds.exe in selected location.")
                    Exit Sub
                End If
                If Not File.Exists(Path.Combine(selectedPath, "Web-TDSADP.exe")) Then
                    MessageBox.Show("Could not find WEB-TDS ADP on selected location.")
                    Exit Sub
                End If
                tdsPath = selectedPath
            Else
                Exit Sub
            End If
        End If
        ' Overwrites any earlier saved path; the Config folder must already exist or WriteAllText
        ' throws.
        File.WriteAllText(Path.Combine(Application.StartupPath, "Config\tdspath.txt"), tdsPath)
        Dim ADPPath As String = Path.Combine(tdsPath, "Web-TDSADP.exe")
        CreateLog(ADPPath, "ADP Register", "ADP Register function")
        ' The ADP executable receives Glb_cdKey as its command-line argument.
        System.Diagnostics.Process.Start(ADPPath, Glb_cdKey)
    End Sub

    Private Sub RegistrationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegistrationToolStripMenuItem.Click
        Dim FrmReg As New frmRegistration()
        FrmReg.Show()
    End Sub

    ''' <summary>
    ''' Asks the user to install a newer version when the site's revision is higher and starts the
    ''' updater unless RevDetail.xml already records that site revision; when no update is
    ''' available, RevDetail.xml is removed. All errors are ignored.
    ''' </summary>
    Private Sub ForTH_Live()
        Try
            If IfCurrentVersionIsOld() Then
                If MsgBox("Live update is available. Do you want to download update ?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                    ' Without RevDetail.xml the revisions are recorded first so the launch below
                    ' has them, e.g. local 12 and site 13 are written as Old 12 and New 13.
                    If File.Exists(Application.StartupPath & "\Config\RevDetail.xml") = False Then
                        CreateLog("RevDetail", "false", "")
                        Me.createNewRev(LocalCurrRevNo, SiteCurrRevNo)

                        LiveUPDATEProcess()
                        Me.Close()

                    Else
                        ' If RevDetail.xml already names the current site revision (e.g. New 13
                        ' with site 13), nothing is launched; otherwise it is rewritten and the
                        ' updater starts.
                        If isLiveCurrNew() Then
                            'RevDetail.xml already holds the latest site revision
                            CreateLog("isLiveCurrNew", "True", "")
                        Else
                            'An update is available but RevDetail.xml does not hold the latest site revision
                            CreateLog("isLiveCurrNew", "false", "")
                            Me.createNewRev(LocalCurrRevNo, SiteCurrRevNo)

                            ' LiveUPDATEProcess repeats the internet and version checks,
                            ' downloading the site XML again, before starting Liveupdate.exe.
                            LiveUPDATEProcess()
                            Me.Close()

                        End If
                    End If

                End If

            Else
                ' With no newer version, a leftover RevDetail.xml is removed so a later update is
                ' not mistaken as already recorded.
                Me.DeleteRevDetail()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces Config\RevDetail.xml with the local and site revision numbers, creating the Config
    ''' folder if needed; returns false and logs on failure.
    ''' </summary>
    Private Function createNewRev(ByVal oldRev As Double, ByVal newRev As Double) As Boolean
        Try
            Dim configDir As String = Path.Combine(Application.StartupPath, "Config")
            Dim updateDetailFilePath As String = Path.Combine(configDir, "RevDetail.xml")
            If Directory.Exists(configDir) = False Then Directory.CreateDirectory(configDir)
            If File.Exists(updateDetailFilePath) Then File.Delete(updateDetailFilePath)

            Dim XmlX As String
            XmlX = "<RevNo>" & vbCrLf
            ' CStr formats with the current thread's culture, while isLiveCurrNew reads the value
            ' back with the culture-independent Val.
            XmlX = XmlX & "<OldRevNo>" & CStr(oldRev) & "</OldRevNo>" & vbCrLf
            XmlX = XmlX & "<NewRevNo>" & CStr(newRev) & "</NewRevNo>" & vbCrLf
            XmlX = XmlX & "</RevNo>"
            File.WriteAllText(updateDetailFilePath, XmlX)
            CreateLog("", "TDS Server", "RevFile created")
            Return True
        Catch ex As Exception
            CreateLog(ex.Message, "TDS Server", "Error in createNewRev()")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns true only when the file existed and was deleted; a missing file or a failed delete
    ''' gives false.
    ''' </summary>
    Private Function DeleteRevDetail() As Boolean
        Dim flag As Boolean = False
        Try
            If File.Exists(Application.StartupPath & "\Config\RevDetail.xml") Then
                File.Delete(Application.StartupPath & "\Config\RevDetail.xml")
                flag = True
            End If
        Catch ex As Exception
        End Try
        Return flag
    End Function

    ''' <summary>
    ''' Downloads the site's update XML and returns true only when its revision number is higher
    ''' than the local one; no internet, no downloaded file or any read error gives false.
    ''' </summary>
    Private Function IfCurrentVersionIsOld() As Boolean

        Try

            IfCurrentVersionIsOld = False
            If ProcessList.IsInternetAvailable() = False Then
                Exit Function
            End If

            ' The download replaces the Temp folder contents first, so a file left from an earlier
            ' run is never compared.
            DownloadUpdatexml()

            Dim strPath As String = Application.StartupPath & "\Config\RenveLinLiveUpdate45.xml"
            Dim strSiteUpdatePath As String = Application.StartupPath & "\Temp\RenveLinLiveUpdate45.xml"
            If File.Exists(strSiteUpdatePath) Then

                Dim doc As New XmlDocument   ' site
                Dim doc1 As New XmlDocument   ' local

                doc.Load(strSiteUpdatePath)
                doc1.Load(strPath)

                Dim strVersionSITE As String = doc.GetElementsByTagName("renvelinversion").Item(0).InnerText

                Dim strVersionLocal As String = doc1.GetElementsByTagName("renvelinversion").Item(0).InnerText

                ' Both revisions are stored for createNewRev and isLiveCurrNew even when no update
                ' is found.
                LocalCurrRevNo = Val(strVersionLocal)
                SiteCurrRevNo = Val(strVersionSITE)
                ' A numeric comparison, e.g. site "13" against local "12.5" is newer; the local
                ' value goes through CDbl, so it must parse as a number or the read fails into the
                ' catch.
                If Val(strVersionSITE) > CDbl(strVersionLocal) Then
                    IfCurrentVersionIsOld = True
                End If
            End If
            Return IfCurrentVersionIsOld
        Catch ex As Exception

            CreateLog(ex.Message, "", "IfCurrentVersionIsOld")
        End Try

    End Function
    ''' <summary>
    ''' Empties the Temp folder and downloads the site's update XML into it, through the configured
    ''' proxy when one is set; a failed download leaves no file, which IfCurrentVersionIsOld treats
    ''' as no update.
    ''' </summary>
    Private Sub DownloadUpdatexml()
        Dim serverXML As String = "http://liveupdate.example/LiveUpdate/renvelinserver/fw45/RenveLinLiveUpdate45.xml"

        Dim myStringWebResource As Byte() = New Byte(8191) {}
        Try

            ' The Temp folder is deleted and recreated so only the file fetched now can be found;
            ' errors doing this are ignored.
            If Directory.Exists(Application.StartupPath & "\Temp") Then
                Try
                    Dim MYdir As New DirectoryInfo(Application.StartupPath & "\Temp")
                    MYdir.Delete(True)
                    Directory.CreateDirectory(Application.StartupPath & "\Temp")
                Catch ex As Exception
                End Try
            Else
                Try
                    Directory.CreateDirectory(Application.StartupPath & "\Temp")
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "", "DownloadUpdatexml_1")
        End Try
        Try

            Dim Server_File As String = Application.StartupPath & "\Temp\RenveLinLiveUpdate45.xml"
            Dim xmlserver As New WebClient

            Dim proxyadd As String = ""
            Dim port As Integer = 0
            Dim puname As String = ""
            Dim ppwd As String = ""
            getproxySetting(Application.StartupPath, proxyadd, port, puname, ppwd)
            ' A proxy is used only when both an address and a positive port are configured;
            ' explicit credentials need both user name and password, otherwise the default
            ' credentials are passed.
            If proxyadd.Length > 0 And port > 0 Then
                Dim wp As New WebProxy("http://" & proxyadd & ":" & port)
                If puname <> "" And ppwd <> "" Then
                    CreateLog("proxyuname = " & puname & ",proxypwd = ****", "mdl_CompanyTDS_Splash", "IsInternetAvailable")
                    Dim netcrd As New NetworkCredential(puname, ppwd)
                    wp.UseDefaultCredentials = False
                    wp.Credentials = netcrd
                Else
                    wp.Credentials = CredentialCache.DefaultCredentials
                End If

                xmlserver.Proxy = wp
            End If
            xmlserver.DownloadFile(serverXML, Server_File)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns true only when the NewRevNo stored in RevDetail.xml equals the site revision from
    ''' the latest version check; a missing or unreadable file gives false.
    ''' </summary>
    Private Function isLiveCurrNew() As Boolean
        isLiveCurrNew = False
        Dim oldStr As String
        Dim NwStr As String

        Try

            Dim XMLDoc As New XmlDocument
            XMLDoc.Load(Application.StartupPath & "\Config\RevDetail.xml")
            Dim nodeList As XmlNodeList
            nodeList = XMLDoc.GetElementsByTagName("OldRevNo")
            oldStr = nodeList(0).InnerText
            nodeList = XMLDoc.GetElementsByTagName("NewRevNo")
            NwStr = nodeList(0).InnerText


            Dim oldVal = Val(oldStr)
            Dim newVal = Val(NwStr)

            ' SiteCurrRevNo must already be set by IfCurrentVersionIsOld for this comparison to
            ' mean anything.
            If SiteCurrRevNo = newVal Then
                isLiveCurrNew = True
            End If

        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Starts the external updater and exits the application, after confirming internet access, a
    ''' newer version and the presence of Liveupdate.exe; each failed check is logged and nothing is
    ''' launched.
    ''' </summary>
    Private Sub LiveUPDATEProcess()
        If ProcessList.IsInternetAvailable() = False Then
            CreateLog("", "TDS Server - LiveUPDATEProcess", "Please connect to Internet before using Live Update !")
            Exit Sub
        End If
        If IfCurrentVersionIsOld() = False Then
            CreateLog("", "TDS Server - LiveUPDATEProcess", "You already have the latest version Of WEB-e-TDS !")
            Exit Sub
        End If
        Dim FilePath As String = Path.Combine(Application.StartupPath, "Liveupdate.exe")
        Dim directPath As String = Path.Combine(Application.StartupPath, "Direct.txt")
        Dim TmpBackPath As String = Path.Combine(Application.StartupPath, "Settings\tmpBack.bmp")

        Try
            If File.Exists(FilePath) = False Then
                CreateLog("", "TDS Server", "File Not Found : " & FilePath & ". LiveUpdate is Missing...")
                Exit Sub
            End If
            If File.Exists(directPath) Then
                File.Delete(directPath)
            End If
            ' Direct.txt is recreated as an empty file before the updater starts, and any earlier
            ' copy is removed first.
            File.Create(directPath).Dispose()

            If File.Exists(TmpBackPath) Then
                File.Delete(TmpBackPath)
            End If

            CreateLog("LiveUpdate", "start", "")
            ' Application.Exit closes this program right after the updater process starts, so its
            ' files are no longer in use.
            Process.Start(FilePath)
            CreateLog("LiveUpdate", "end", "")

            Application.Exit()

        Catch ex As Exception
            CreateLog(ex.Message, "TDS Server", "Error in LiveUPDATEProcess()")
        End Try

    End Sub

    Private Sub ClientListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientListToolStripMenuItem.Click

        Try
            Dim frm As New Frm_ClientList
            frm.Show()
        Catch ex As Exception
            MessageBox.Show("Error : " & ex.Message, "Frm_ClientList")
        End Try

    End Sub

    ''' <summary>
    ''' The periodic check can show the update prompt by itself, without the user opening the menu.
    ''' </summary>
    Private Sub tmr_LiveUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_LiveUpdate.Tick
        Me.ForTH_Live()
    End Sub

    ''' <summary>
    ''' Kills every process with this name, which includes the current one when it runs under that
    ''' name.
    ''' </summary>
    Public Sub CloseServer()
        Dim myProcess As Process
        For Each myProcess In Process.GetProcesses
            If myProcess.ProcessName = "GalroDor" Then
                myProcess.Kill()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs setActiveYearFromService on a background thread so the load and the hidden form are not
    ''' held up.
    ''' </summary>
    Private Sub BkGdWorkerSetActiveYear_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BkGdWorkerSetActiveYear.DoWork
        setActiveYearFromService()
    End Sub
    ''' <summary>
    ''' Kills a program by exact process name and then, when a path is given, also under each 8.3
    ''' short name "first six characters~1" to "~10" found in that folder; every failure is logged
    ''' and skipped.
    ''' </summary>
    Public Sub KillProcess(ByVal ProcName As String, ByVal ProcDir As String)
        Try
            Dim prs As Process()
            prs = Process.GetProcessesByName(ProcName)
            If prs.Length > 0 Then
                For Each p As Process In prs
                    Try
                        p.Kill()
                        CreateLog("Killed By GetProcessesByName1()", "Frm_Splash", "KillProcess")
                    Catch ex As Exception
                        CreateLog("GetProcessesByName1() Exception = " & ex.Message, "mdl_CompanyTDS_splash", "KillProcess")
                    End Try

                Next
            End If
            CreateLog("ProcDir = " & ProcDir, "Frm_Splash", "KillProcess")
            If ProcDir.Trim.Length > 0 Then
                ProcDir = Path.GetDirectoryName(ProcDir) & "\"

                Dim strProcName As String = IIf(ProcName.Length > 6, ProcName.Substring(0, 6), ProcName).ToString
                Dim shortName As String = ProcDir & strProcName
                CreateLog("shortProcName = " & strProcName, "Frm_Splash", "KillProcess")
                CreateLog("shortName = " & shortName, "Frm_Splash", "KillProcess")
                ' Unlike IsProcessRunningInstance, the loop does not stop at the first match, so
                ' processes under every matching short name are killed.
                For count As Integer = 1 To 10
                    CreateLog("shortName = " & strProcName & "~" & count, "Frm_Splash", "KillProcess")
                    Dim strFullPath As String = Path.GetFullPath(shortName & "~" & count & ".exe")
                    CreateLog("strFullPath = " & strFullPath, "Frm_Splash", "KillProcess")
                    If File.Exists(strFullPath) Then
                        CreateLog("Path.GetFileName(strFullPath) = " & Path.GetFileName(strFullPath), "Frm_Splash", "KillProcess")
                        CreateLog("ProcName = " & ProcName, "Frm_Splash", "KillProcess")
                        If Path.GetFileName(strFullPath).ToLower.Trim.Contains(ProcName.ToLower.Trim) Then
                            CreateLog("going to Kill Short shortProcName = " & strProcName & "~" & count, "Frm_Splash", "KillProcess")
                            prs = Process.GetProcessesByName(strProcName & "~" & count)
                            If prs.Length > 0 Then
                                CreateLog(strProcName & "~" & count & " ProcName Found", "Frm_Splash", "KillProcess")
                                For Each p As Process In prs
                                    Try
                                        p.Kill()
                                        CreateLog("Killed By GetProcessesByName1()", "Frm_Splash", "KillProcess")
                                    Catch ex As Exception
                                        CreateLog("GetProcessesByName1() Exception = " & ex.Message, "mdl_CompanyTDS_splash", "KillProcess")
                                    End Try
                                Next
                            Else
                                CreateLog(strProcName & "~" & count & " ProcName Not Found", "Frm_Splash", "KillProcess")
                            End If
                        Else
                            CreateLog("Not Match Above ProcName", "Frm_Splash", "KillProcess")
                        End If
                    Else
                        CreateLog("Above File does not exist", "Frm_Splash", "KillProcess")
                    End If
                Next
            End If
        Catch ex As Exception
            CreateLog("KillProcess Exception = " & ex.Message, "mdl_CompanyTDS_splash", "KillProcess")
        End Try
    End Sub

End Class
