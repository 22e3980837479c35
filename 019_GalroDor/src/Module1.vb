' Runs the start-up sequence of a TDS server process and holds the global state the rest of the
' program reads. Startup first resolves file paths, config files and the MySQL service name, then
' gates everything on a registration check, then loops until the MySQL Windows service reports
' Running. After that it prepares the database along one of two paths, a combo install or a
' standalone install. It finally posts usage details on a background thread and stores the
' registration keys. Helpers locate the companion executable's config folder, encrypt a user-count
' file and read the server port.
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading
Imports System.DirectoryServices
Imports System.Runtime.InteropServices
Imports system.Security.Cryptography
Imports System.ServiceProcess
Imports clsDALC
Partial Module Module1
    Public StartFromCombo As String
    Public StartFromCompanyID, StartFromOrganisationID, StartFromFyear As Double
    ''' <summary>
    ''' Selects the combo path in Startup and makes the service check use "MySQLTDS" instead of the
    ''' configured service name.
    ''' </summary>
    Public IsCombo As Boolean
    Public a As ConClass
    Public Glb_Conn As ConClass
    Public noofuser As Int16
    ''' <summary>
    ''' Filled from Getportno at the top of Startup and read again after registration succeeds and
    ''' inside the combo branch, so later reads see the latest value.
    ''' </summary>
    Public Glb_SQLPortNo As String
    Public PortValue, Glb_ConStr As String
    Public Glb_InstallMySQLMyISAM, Glb_IsMyISAM As Boolean
    Public InstallLocation As String
    Public boolPermit20052006 As Boolean
    Public boolPermit20062007 As Boolean
    Public boolPermit20072008 As Boolean
    Public boolPermit20082009 As Boolean
    Public boolPermit20092010 As Boolean
    Public boolPermit20102011 As Boolean
    Public boolPermit20112012 As Boolean
    Public boolPermit20122013 As Boolean
    Public boolPermit20132014 As Boolean
    Public boolPermit20142015 As Boolean
    Public boolPermit20152016 As Boolean
    Public boolPermit20162017 As Boolean
    Public boolPermit20172018 As Boolean
    Public boolPermit20182019 As Boolean
    Public boolPermit20192020 As Boolean
    Public boolPermit20222023 As Boolean

    Public XMLFilePath As String = ""
    ''' <summary>
    ''' Passed to the web-service post and to the Userdata table. Its first six characters must
    ''' parse as a number, or PostWebserviceComDetail throws and sends nothing.
    ''' </summary>
    Public Glb_cdKey As String = ""
    Public Glb_RegistrationID As String = ""
    Public Glb_DecCode As String = ""
    Public Glb_strRegNo As String = ""
    Public DecCode As String = ""
    Private ser As String = ""


    ''' <summary>
    ''' Declares the ANSI Win32 CreateFileA from kernel32, with handles and pointer arguments passed
    ''' as 32-bit Integer.
    ''' </summary>
    Private Declare Function CreateFile Lib "kernel32" _
        Alias "CreateFileA" ( _
       ByVal lpFileName As String, _
       ByVal dwDesiredAccess As Integer, _
       ByVal dwShareMode As Integer, _
       ByVal lpSecurityAttributes As Integer, _
       ByVal dwCreationDisposition As Integer, _
       ByVal dwFlagsAndAttributes As Integer, _
       ByVal hTemplateFile As Integer) As Integer


    ''' <summary>
    ''' The &amp; type character on the name makes the native return type Long.
    ''' </summary>
    Public Declare Function GetHardDiskId& Lib "HDisk.dll" ()

    Public GlobalMySqlDrivepath As String = ""

    Public IsFloppy As Boolean
    Private strReg1, strReg2, strReg3, strReg4 As String
    Public IsSucceed As Boolean
    Public IsConnSucceed As Boolean

    Public Const MySQLdatabase As String = "MySQl"
    Public InsertedDate, CurrentDate As Double
    Public visibleregbutton As Boolean

    Public strserverinf As String
    Public glb_DataBaseSetup As frm_Database_Setup
    Public NoofClient As Int16


    Private temp_path_TDS As String = ""
    Public TDS_Path_EXE As String = ""

    ''' <summary>
    ''' Schema name passed to every database call in this module.
    ''' </summary>
    Public DatabaseNameTDS As String = "tdsmain"
    ''' <summary>
    ''' In the combo branch, whether this directory exists decides between unpacking the MySQL
    ''' server and terminating.
    ''' </summary>
    Public WinInstallPath As String = "" 'Run Time Value
    ''' <summary>
    ''' Returns the status through the function name. The ByRef flag is the only sign that the value
    ''' is real: when the service is absent or cannot be queried, the return stays at the enum's
    ''' default. Callers must check result before trusting the status. Using disposes the controller
    ''' even when Status throws.
    ''' </summary>
    Public Function GetServiceStatus(ByVal strServiceName As String, ByRef result As Boolean) As ServiceProcess.ServiceControllerStatus
        Try
            Using objService As New ServiceProcess.ServiceController(strServiceName)
                GetServiceStatus = objService.Status
            End Using
            result = True
        Catch ex As Exception
            CreateLog("Mysqlwebtel005 Exception = " & ex.Message, "GetServiceStatus", "Modull1 ")
            result = False
        End Try
    End Function

    ''' <summary>
    ''' Caches a single line of text in TDS_Path_EXE.txt in the given folder. Errors in both the
    ''' delete and the write are swallowed, so the caller gets no signal and the search simply runs
    ''' again next time.
    ''' </summary>
    Private Sub WriteFile_TDS_Path_EXE(path As String, str As String)
        Try
            If File.Exists(path & "\TDS_Path_EXE.txt") Then
                File.Delete(path & "\TDS_Path_EXE.txt")
            End If
        Catch ex As Exception
        End Try

        Try
            Dim sw As New StreamWriter(path & "\TDS_Path_EXE.txt")
            sw.WriteLine(str)
            sw.Close()
            sw.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resolves TDS_Path_EXE to the "config" subfolder of the companion web-e-tds install. It tries
    ''' these sources in order and stops at the first success: the path cached beside this
    ''' executable, a sibling folder derived from the startup path, Program Files on the system
    ''' drive, Program Files (x86), and finally a folder picked by the user. Each successful source
    ''' creates the config subfolder if needed and caches the result.
    ''' </summary>
    Private Sub CopyMysqlDPF_NotCOmbo()
        Dim TDS_Path_Found As Boolean = False
        Try
            If System.IO.File.Exists(Application.StartupPath & "\" & "TDS_Path_EXE.txt") Then
                ' A cached value is used as read, trimmed only, with no check that the folder
                ' still exists.
                TDS_Path_EXE = System.IO.File.ReadAllText(Application.StartupPath & "\" & "TDS_Path_EXE.txt").Trim
                TDS_Path_Found = True
            Else
                Dim Path As String = Application.StartupPath
                ' Keeps the text up to and including the last backslash, which is the parent
                ' folder with a trailing separator, for example "C:\Apps\Srv\Bin" becomes
                ' "C:\Apps\Srv\".
                Path = Mid(Path, 1, InStrRev(Path, "\"))

                ' Drops a fixed folder segment from the parent path and then appends the expected
                ' install folder name.
                TDS_Path_EXE = Path.Replace("Brasatia\", "")
                TDS_Path_EXE = TDS_Path_EXE & "Brasatia Galretec Pvt. Ltd\web E-TDS GoldQuarterly"
                If IO.Directory.Exists(TDS_Path_EXE) Then
                    If Not IO.Directory.Exists(TDS_Path_EXE & "\config") Then
                        IO.Directory.CreateDirectory(TDS_Path_EXE & "\config")
                    End If
                    TDS_Path_EXE = TDS_Path_EXE & "\config"
                    WriteFile_TDS_Path_EXE(Application.StartupPath, TDS_Path_EXE)
                    TDS_Path_Found = True
                End If

                If Not TDS_Path_Found Then
                    Dim SysDrive As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
                    ' Reduces the system folder path to its drive letter, for example
                    ' "C:\Windows\System32" gives "C".
                    SysDrive = Microsoft.VisualBasic.Left(SysDrive, 1)
                    Dim strDir As String = SysDrive & ":\Program Files\Brasatia Galretec Pvt. Ltd\web E-TDS GoldQuarterly"
                    If IO.Directory.Exists(strDir) Then
                        TDS_Path_EXE = strDir
                        If Not IO.Directory.Exists(TDS_Path_EXE & "\config") Then
                            IO.Directory.CreateDirectory(TDS_Path_EXE & "\config")
                        End If
                        TDS_Path_EXE = TDS_Path_EXE & "\config"
                        WriteFile_TDS_Path_EXE(Application.StartupPath, TDS_Path_EXE)
                        TDS_Path_Found = True
                    End If
                End If

                If Not TDS_Path_Found Then
                    Dim SysDrive As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
                    SysDrive = Microsoft.VisualBasic.Left(SysDrive, 1)

                    Dim strDir As String = SysDrive & ":\Program Files (x86)\Brasatia Galretec Pvt. Ltd\web E-TDS GoldQuarterly"
                    If IO.Directory.Exists(strDir) Then
                        TDS_Path_EXE = strDir
                        If Not IO.Directory.Exists(TDS_Path_EXE & "\config") Then
                            IO.Directory.CreateDirectory(TDS_Path_EXE & "\config")
                        End If
                        TDS_Path_EXE = TDS_Path_EXE & "\config"
                        WriteFile_TDS_Path_EXE(Application.StartupPath, TDS_Path_EXE)
                        TDS_Path_Found = True
                    End If
                End If


                If Not TDS_Path_Found Then
                    ' Repeats via the Step4 label until the chosen folder contains web-e-tds.exe
                    ' or the user cancels. On cancel the sub exits with TDS_Path_EXE still holding
                    ' the last candidate tried, and nothing is cached.
                    Dim DIRfrmBrowsrFrm1 As New System.Windows.Forms.FolderBrowserDialog
                    DIRfrmBrowsrFrm1.Description = "Select Web-E-TDS Exe Path"

                    ' Don't allow directory creation.
                    DIRfrmBrowsrFrm1.ShowNewFolderButton = False
Step4:
                    If DIRfrmBrowsrFrm1.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    Else
                        TDS_Path_EXE = DIRfrmBrowsrFrm1.SelectedPath
                        If System.IO.File.Exists(TDS_Path_EXE & "\web-e-tds.exe") Then

                            If Not IO.Directory.Exists(TDS_Path_EXE & "\config") Then
                                IO.Directory.CreateDirectory(TDS_Path_EXE & "\config")
                            End If
                            TDS_Path_EXE = TDS_Path_EXE & "\config"
                            WriteFile_TDS_Path_EXE(Application.StartupPath, TDS_Path_EXE)
                            Exit Sub
                        Else
                            MsgBox("Please select Proper Path for TDS Exe", MsgBoxStyle.Information, "TDS")
                            GoTo Step4
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "Module1", "CopyMySqlDPF_NotCombo")
        End Try
    End Sub

    ''' <summary>
    ''' DES-encrypts the whole input file into the output file through a CryptoStream. The ASCII
    ''' bytes of sKey serve as both key and IV, so sKey must be exactly eight single-byte
    ''' characters; any other length makes the setter throw. On any failure both streams are closed
    ''' and the input file is deleted, so the plaintext is lost.
    ''' </summary>
    Public Sub EncryptFile(ByVal sInputFilename As String, ByVal sOutputFilename As String, ByVal sKey As String)
        Dim fsInput As FileStream = Nothing
        Dim fsEncrypted As FileStream = Nothing
        Try
            fsInput = New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)
            fsEncrypted = New FileStream(sOutputFilename, FileMode.OpenOrCreate, FileAccess.Write)
            Dim DES As New DESCryptoServiceProvider()
            DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
            DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
            Dim desencrypt As ICryptoTransform = DES.CreateEncryptor()
            Dim cryptostream As New CryptoStream(fsEncrypted, desencrypt, CryptoStreamMode.Write)
            ' The upper bound is Length - 1, so the array holds exactly the file length. An empty
            ' file gives bound -1, a zero-length array, and only one padding block is written.
            ' Files above Integer range fail in CInt.
            Dim bytearrayinput(CInt(fsInput.Length - 1)) As Byte
            fsInput.Read(bytearrayinput, 0, bytearrayinput.Length)
            cryptostream.Write(bytearrayinput, 0, bytearrayinput.Length)
            ' Closing the CryptoStream flushes the final padded block. Closing only the file
            ' stream would leave the output short by that block.
            cryptostream.Close()
            cryptostream = Nothing
            fsInput.Close()
            fsEncrypted.Close()
            fsEncrypted = Nothing
            desencrypt = Nothing
            bytearrayinput = Nothing
        Catch ex As Exception
            Try
                If fsInput IsNot Nothing Then fsInput.Close()
            Catch
            End Try
            Try
                If fsEncrypted IsNot Nothing Then fsEncrypted.Close()
            Catch
            End Try
            If System.IO.File.Exists(sInputFilename) Then
                Try
                    System.IO.File.Delete(sInputFilename)
                Catch
                End Try
            End If
            If System.IO.File.Exists(sInputFilename) Then
                Try
                    System.IO.File.Delete(sInputFilename)
                Catch
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stores No in a small XML file, root/no, encrypts it to BackUP.enc with the key from
    ''' GenrateDecryptCode, then removes the plaintext BackUP.dll. The skeleton is written only when
    ''' the file is missing, so an existing file keeps its other nodes. For example, No=5 yields
    ''' &lt;no&gt;5&lt;/no&gt;. Every error is swallowed by the outer Try.
    ''' </summary>
    Public Sub SaveNoOfUser(ByVal No As Integer, ByVal path As String)
        Try
            If System.IO.File.Exists(path & "\BackUP.dll") = False Then
                Dim sdatastring As String = ""
                Dim sw As New System.IO.StreamWriter(path & "\BackUP.dll")
                sdatastring = "<root>" & vbCrLf
                sdatastring = sdatastring & "<no>" & "</no>" & vbCrLf
                sdatastring = sdatastring & "<ul>" & vbCrLf
                sdatastring = sdatastring & "<uln>" & "</uln>" & vbCrLf
                sdatastring = sdatastring & "</ul>" & vbCrLf
                sdatastring = sdatastring & "</root>"
                sw.Write(sdatastring)
                sw.Close()
                sw.Dispose()
            End If
            Dim config As New System.Xml.XmlDocument
            config.Load(path & "\BackUP.dll")
            ' If an existing file lacks root/no, SelectSingleNode returns Nothing and the
            ' resulting exception ends the sub silently, before any encryption.
            config.SelectSingleNode("root/no").InnerText = No.ToString
            config.Save(path & "\BackUP.dll")

            ' The old encrypted file has to be gone before EncryptFile runs, because EncryptFile
            ' opens its output without truncating.
            Try
                Dim DBF As New FileInfo(path & "\BackUP.enc")
                If DBF.Exists Then
                    DBF.Delete()
                End If
                DBF = Nothing
            Catch ex As Exception
            End Try

            ' If EncryptFile fails it deletes BackUP.dll itself, so the cleanup below then finds
            ' nothing to remove.
            EncryptFile(path & "\BackUP.dll", path & "\BackUP.enc", GenrateDecryptCode)

            Try
                Dim DBF As New FileInfo(path & "\BackUP.dll")
                If DBF.Exists Then
                    DBF.Delete()
                End If
                DBF = Nothing
            Catch ex As Exception
            End Try

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. Service name, port, paths, inbox and config copy are prepared before the
    ''' registration gate, because the later steps read them. A failed registration check shows the
    ''' registration form and then calls Startup recursively, so each failed attempt repeats all of
    ''' the earlier setup.
    ''' </summary>
    Sub Startup()

        CreateLog("Startup Work", "Startup", "SubMain-TdsServer Started")
        Dim MySqlService As String = "Mysqlwebtel005"

        ' The service name in MySqlServiceName.xml overrides the default. A blank value falls back
        ' to the default on the next line.
        If System.IO.File.Exists(Application.StartupPath & "\Config\MySqlServiceName.xml") Then
            MySqlService = ReadMySqlSerivceName()
        End If
        If MySqlService.Trim.Length = 0 Then
            MySqlService = "Mysqlwebtel005"
        End If

        Glb_SQLPortNo = Getportno()


        If WriteFilePath() Then
            CreateLog("", "Startup", "SubMain-WriteFilePath True")
        Else
            CreateLog("", "Startup", "SubMain-WriteFilePath False")
        End If

        If CreateTDSINBOX() Then
            CreateLog("", "Startup", "SubMain-CreateTDSINBOX True")
        Else
            CreateLog("", "Startup", "SubMain-CreateTDSINBOX False")
        End If


        If setCopyfile() Then
            CreateLog("", "Startup", "Config Created")
        Else
            CreateLog("", "Startup", "Error in config creation")
        End If

        Dim dbSetup As New Database_Setup

        CreateLog("Before Registration Check", "Module1", "Startup")
        If SetLoginYearPrecedence() Then
            CreateLog("After Registration Check(Successfull)", "Module1", "Startup")
            Glb_SQLPortNo = Getportno()
            CreateLog("", "Startup", "SubMain-MysqlPort " & Glb_SQLPortNo)
            If InstallMySql() Then
                CreateLog("", "Startup", "SubMain-A fresh MySql Server Installed.")
            Else
                CreateLog("", "Startup", "SubMain-MySqlService is already installed.")
            End If


            FindMYSQLEngine()


            ' Loops until the service reports Running. A missing service falls back to a service
            ' named "MySQL", and the process ends if that is missing too. Pending start states
            ' wait 60 seconds and poll again. Stopped or paused states trigger a synchronous "net
            ' start" and a 3-second wait; if the service is still down after that, the process
            ' ends.
            Dim result As Boolean
            Dim sts As ServiceProcess.ServiceControllerStatus
            Do
                If IsCombo = False Then
                    sts = GetServiceStatus(MySqlService, result)
                Else
                    sts = GetServiceStatus("MySQLTDS", result)
                End If
                If result = False Then
                    sts = GetServiceStatus("MySQL", result)
                    If result = False Then
                        MsgBox("MySql not installed!Please install Mysql" & vbNewLine & "Tds Server will now terminate", MsgBoxStyle.Information, "Tds Server")
                        End
                    End If
                End If
                If sts = ServiceProcess.ServiceControllerStatus.StartPending Or
                    sts = ServiceProcess.ServiceControllerStatus.ContinuePending Then
                    Thread.Sleep(60000)
                ElseIf sts = ServiceProcess.ServiceControllerStatus.Paused Or
                    sts = ServiceProcess.ServiceControllerStatus.PausePending Or
                    sts = ServiceProcess.ServiceControllerStatus.Stopped Or
                    sts = ServiceProcess.ServiceControllerStatus.StopPending Then
                    ' Shell waits for "net start" to exit because its third argument is True, so
                    ' the re-read below sees the result of the start attempt.
                    Shell("net start " + IIf(IsCombo = False, MySqlService, "MySQLTDS"), vbNormalFocus, True)
                    Thread.Sleep(3000)
                    If IsCombo = False Then
                        sts = GetServiceStatus(MySqlService, result)
                    Else
                        sts = GetServiceStatus("MySQLTDS", result)
                    End If
                    If sts = ServiceProcess.ServiceControllerStatus.Paused Or
                                    sts = ServiceProcess.ServiceControllerStatus.PausePending Or
                                    sts = ServiceProcess.ServiceControllerStatus.Stopped Or
                                    sts = ServiceProcess.ServiceControllerStatus.StopPending Then
                        MsgBox("My Sql has stopped working!Please restart Tds Server", MsgBoxStyle.Critical, "Tds Server")
                        End
                    End If


                End If

            Loop Until sts = ServiceProcess.ServiceControllerStatus.Running

            CreateLog("Windows Services Checked", "Module1", "Startup")

            If IsCombo = True Then

                Glb_SQLPortNo = Getportno()
                Dim Combo_ServerName As String = ""
                Dim dbdone As Boolean = False

                ' Repeats until the database exists. When it exists, the XML connection files are
                ' written for localhost. When it is missing and the install folder is absent, the
                ' folder is created and the server archive is unpacked. Because the folder now
                ' exists, a second miss reaches the Else and terminates, so the unpacking runs at
                ' most once per run.
                Do
                    dbdone = IsMySqlDatabaseExist()
                    If dbdone Then
                        CreateXmlFiles("localhost", "YOUR_DB_PASSWORD", DatabaseNameTDS)
                    Else
                        If Not Directory.Exists(WinInstallPath) Then
                            Dim obj As New Frm_Wait
                            Try
                                obj.Show()

                                Dim info As New DirectoryInfo(WinInstallPath)
                                info.Create()

                                GC.Collect()
                                InstallProcess.UnzipMySQLServer0()
                                ' Gives the unpacked server 15 seconds before the loop checks for
                                ' the database again.
                                System.Threading.Thread.Sleep(15000)

                            Catch ex As Exception
                            Finally
                                obj.Close()
                                obj.Dispose()
                            End Try
                        Else
                            MsgBox("TDS database could not be connected! Please restart Tds Server again.Program will now terminate" + vbNewLine + "if problem persists then contact the vendor", vbInformation, "Tds server")
                            End
                        End If
                    End If
                Loop Until dbdone

                Combo_ServerName = getServerName
                ' Shows the database setup dialog again and re-reads the server name until
                ' configXmlFileForCombo succeeds. Success is the only way out.
                Do Until configXmlFileForCombo(Combo_ServerName)
                    glb_DataBaseSetup = New frm_Database_Setup
                    glb_DataBaseSetup.ShowDialog()
                    Combo_ServerName = getServerName
                Loop

                CreateNoOFUserForCombo(NoofClient, Combo_ServerName)

                SetClient(DatabaseNameTDS)

                If updatenewDate() Then
                    CreateLog("Updated Date", "Startup", Now.Date.Date.ToString)
                Else
                    CreateLog("Error in Updating Date", "Startup", Now.Date.Date.ToString)
                End If
            Else
                ' The standalone path requires the main schema check to pass, and the process ends
                ' otherwise. Table creation, active year, client count and date update are each
                ' only logged on failure, so start-up continues.
                If dbSetup.CheckTDSMain(DatabaseNameTDS, "", "") Then

                    dbSetup.CreateTables(createTDSXML, DatabaseNameTDS)

                    If setActiveYear() Then
                        CreateLog("TDS Server started successfully.", "Startup", strserverinf)
                    Else
                        CreateLog("Could not start TDS Server", "Startup ", strserverinf)
                    End If
                    If setNumberofClients() Then
                        CreateLog("Updated setNumberofClients", "Startup", Now.Date.Date.ToString)
                    Else
                        CreateLog("Error in settingNumberofClients ", "Startup", Now.Date.Date.ToString)
                    End If
                    If updatenewDate() Then
                        CreateLog("Updated Date", "Startup", Now.Date.Date.ToString)
                    Else
                        CreateLog("Error in Updating Date", "Startup", Now.Date.Date.ToString)
                    End If
                Else
                    CreateLog("", "Startup", "SubMain-CheckDatabase(tdsmain) False")
                    MsgBox("TDS Server failled to start.", MsgBoxStyle.Information, "TDS Server")
                    End
                End If

            End If

            ' Runs the web-service post off the start-up thread so a slow or unreachable service
            ' cannot delay start-up. IsBackground stops the thread from keeping the process alive
            ' at exit.
            Dim tt As New Thread(AddressOf ThreadPostWebserviceComDetail)
            tt.IsBackground = True
            tt.Start()

            'Post Reg CDKey to bank table - Start
            InsertRegCdKeyIntoBankData(Glb_RegistrationID, Glb_cdKey)
            'Post Reg CDKey to bank table - END

            AddInSystemStartup()
        Else
            CreateLog("After Registration Check(Failed)", "Module1", "Startup")
            Dim frm As New frmRegistration()
            frm.ShowDialog()
            Startup()
        End If


    End Sub
    Sub ThreadPostWebserviceComDetail()
        PostWebserviceComDetail(Glb_cdKey)
    End Sub
    ''' <summary>
    ''' Writes the registration and CD keys into Userdata. The RegKey and CDKey columns are added
    ''' when RegKey is absent; only RegKey is checked. An empty table gets one inserted row;
    ''' otherwise the update has no WHERE, so every row is overwritten. Any failure is logged and
    ''' ends the process.
    ''' </summary>
    Sub InsertRegCdKeyIntoBankData(RegKey As String, CDKey As String)
        Dim obj As New Database_Setup
        Try
            Dim ds As DataSet = obj.GetTable("select * from Userdata", DatabaseNameTDS)
            If ds IsNot Nothing Then
                If Not ds.Tables(0).Columns.Contains("RegKey") Then
                    obj.updateTable("Alter table Userdata add column RegKey varchar(50)", DatabaseNameTDS)
                    obj.updateTable("Alter table Userdata add column CDKey varchar(50)", DatabaseNameTDS)
                End If

                ' Doubles backslashes and single quotes for a MySQL string literal, for example
                ' ab'c\d becomes ab''c\\d.
                Dim safeRegKey As String = Replace(Replace(RegKey, "\", "\\"), "'", "''")
                Dim safeCDKey As String = Replace(Replace(CDKey, "\", "\\"), "'", "''")
                If ds.Tables(0).Rows.Count <= 0 Then
                    obj.updateTable("insert into Userdata(RegKey,CdKey)values('" & safeRegKey & "','" & safeCDKey & "');", DatabaseNameTDS)
                Else
                    obj.updateTable("update Userdata set RegKey ='" & safeRegKey & "', CDKey ='" & safeCDKey & "'", DatabaseNameTDS)
                End If
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "InsertRegCdKeyIntoUserdata")
            End
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the key insert: the column is added when absent, one row is inserted into an
    ''' empty table, otherwise all rows are updated, and any failure ends the process.
    ''' </summary>
    Sub InsertTdsFwVersionIntoUserData(TdsFwVersion As String)
        Dim obj As New Database_Setup
        Try
            Dim ds As DataSet = obj.GetTable("select * from Userdata", DatabaseNameTDS)
            If ds IsNot Nothing Then
                If Not ds.Tables(0).Columns.Contains("TDSFwVersion") Then
                    obj.updateTable("Alter table Userdata add column TDSFwVersion varchar(50)", DatabaseNameTDS)
                End If

                Dim safeVersion As String = Replace(Replace(TdsFwVersion, "\", "\\"), "'", "''")
                If ds.Tables(0).Rows.Count <= 0 Then
                    obj.updateTable("insert into Userdata(TDSFwVersion)values('" & safeVersion & "');", DatabaseNameTDS)
                Else
                    obj.updateTable("update Userdata set TDSFwVersion ='" & safeVersion & "'", DatabaseNameTDS)
                End If
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "InsertTdsFwVersionIntoUserData")
            End
        End Try
    End Sub


    ''' <summary>
    ''' Gathers a company count and the product revision, then sends them with the CD key and the
    ''' current login date and time to the remote SaveDetail call under an auth header. Any failure,
    ''' including a bad key or an unreachable service, is only logged.
    ''' </summary>
    Private Function PostWebserviceComDetail(ByVal cdkey As String) As String
        Dim dss As New DataSet
        Dim TotalAssessee As Integer

        Dim obj1 As New Database_Setup
        Try
            dss = obj1.GetTable("SELECT ID FROM MSTCOMPANY ORDER BY ID DESC LIMIT 1", DatabaseNameTDS)
            If dss.Tables(0).Rows.Count > 0 Then
                If IsDBNull(dss.Tables(0).Rows(0).Item("ID")) Then
                    TotalAssessee = 0
                Else
                    ' Uses the highest company ID rather than a row count, so IDs 1, 2 and 5
                    ' report 5.
                    TotalAssessee = Val(dss.Tables(0).Rows(0).Item("ID"))
                End If
            Else
                TotalAssessee = 0
            End If

            Dim RevNo As Double
            Dim doc As New System.Xml.XmlDocument
            If System.IO.File.Exists(Application.StartupPath & "\Config\Web-e-TDS45.xml") = True Then
                doc.Load(Application.StartupPath & "\Config\Web-e-TDS45.xml")
                Dim nl As System.Xml.XmlNodeList = doc.GetElementsByTagName("TDSversion")
                If nl IsNot Nothing Then
                    If nl.Count > 0 Then
                        ' Double.Parse uses the current culture. A non-numeric TDSversion throws
                        ' and aborts the whole post. When the file or tag is missing, RevNo stays
                        ' 0.
                        RevNo = Double.Parse(nl(0).InnerText)
                    End If
                End If
            End If

            Dim objAuth As New com.lansavia.www.AuthHeader()
            objAuth.UserName = "SERVICE_USERNAME_PLACEHOLDER"
            objAuth.Password = "SERVICE_PASSWORD_PLACEHOLDER"

            Dim tt As New com.lansavia.www.Service1()

            Dim asd As New com.lansavia.www.softwareinfo()
            asd.CDKey = cdkey
            ' A key shorter than six characters, or with non-digit leading characters, throws
            ' here, before anything is sent.
            asd.CdKeyFirst = Convert.ToDouble(cdkey.Substring(0, 6))
            asd.CompName = "TDS"
            ' The date goes out as eight digits, year then month then day. The time is the
            ' TimeSpan text: hours, minutes and seconds with a fractional part.
            asd.LoginDate = DateTime.Now.Date.ToString("yyyyMMdd")
            asd.LoginTime = DateTime.Now.TimeOfDay.ToString
            asd.TotalAssessee = TotalAssessee
            asd.RevNo = RevNo
            tt.AuthHeaderValue = objAuth
            tt.SaveDetail(asd)
        Catch ex As Exception
            CreateLog(ex.Message, "Module1", "PostWebserviceComDetail")
        End Try
    End Function

    ''' <summary>
    ''' Returns 8013 unless Config\portset.xml supplies a serverport value. The InnerText is
    ''' converted implicitly to Integer, so "9000" gives 9000. A missing element or non-numeric text
    ''' throws, the exception is swallowed, and 8013 is kept.
    ''' </summary>
    Public Function getPortServer() As Integer
        Dim portserver As Integer = 8013
        Try

            If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\Config\portset.xml") Then
                Dim doc As New Xml.XmlDocument()
                Dim nl As Xml.XmlNodeList
                doc.Load(My.Application.Info.DirectoryPath + "\Config\portset.xml")
                nl = doc.GetElementsByTagName("serverport")
                portserver = nl.Item(0).InnerText

            End If
        Catch ex As Exception
        End Try
        Return portserver
    End Function

End Module
