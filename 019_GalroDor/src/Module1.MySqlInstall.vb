' Installs and configures local MySQL server instances for the application, and provides helpers
' that remove startup-folder entries and detect the configured storage engine. InstallMySql is the
' entry point. It resolves a service name and a drive letter, then branches on the shared IsCombo
' flag. One branch runs a silent MSI install, then instance configuration, then a GRANT statement.
' The other copies an existing MySQL Server 5.0 folder into a TDSDATA sibling, writes or patches
' its my.ini, and registers the copy as a second service called MySQLTDS. CopyFolder,
' CreateMYINIFile and UpdateMYINIFile all depend on the module-level temp_path_TDS, which
' InstallMySql assigns first, so they must run only after it. FindMYSQLEngine separately reads the
' main my.ini and clears Glb_IsMyISAM when InnoDB is the default engine.
Imports GalroDor.Shell32
Imports GalroDor.WebExpress.Webservices
Imports GalroDor.Express
Imports System.IO
Imports System.ServiceProcess
Imports DALC
Imports System.Web
Imports Microsoft.Win32

Partial Module Module1

    Public Enum DeCode
        Add
        Less123
        Multiply
    End Enum

    ''' <summary>
    ''' Every exception raised inside is caught by the outer handler and only logged, so callers
    ''' never see a throw. A missing 5.4 installer shows a message box and leaves the function
    ''' early. External programs are started and waited on one after another, and the later steps
    ''' are skipped once the isp flag turns False.
    ''' </summary>
    Public Function InstallMySql() As Boolean
        Try
            Dim serviceName As String = "Mysqlwebtel005"
            ' A service name stored in the config file overrides the built-in default. If that
            ' read returns blank or whitespace, the check below restores the default, so
            ' serviceName is never empty when used.
            If IO.File.Exists(Application.StartupPath & "\Config\MySqlServiceName.xml") = True Then
                serviceName = ReadMySqlSerivceName()
            End If

            If serviceName.Trim.Length = 0 Then
                serviceName = "Mysqlwebtel005"
            End If

            Dim DriveAdd As String = GlobalMySqlDrivepath
            Dim temp_path As String = ""
            Dim programfilepath As String = ""

            ' With no configured drive, the drive letter is the first character of the system
            ' folder path, for example "C:\Windows\system32" gives "C".
            If DriveAdd.Trim = "" Then
                DriveAdd = Microsoft.VisualBasic.Left(New Scripting.FileSystemObject().GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path, 1)
            End If

            ' temp_path always uses the plain "Program Files" folder, even when the x86 folder
            ' exists. For drive C it is "C:\Program Files\MySQL\MySQL Server 5.0", and this is
            ' both the install directory and the source for the cloned copy.
            temp_path = DriveAdd
            temp_path = temp_path & ":\Program Files\MySQL\MySQL Server 5.0"
            ' From here on DriveAdd holds a full folder path rather than a letter. programfilepath
            ' keeps this value for the 32/64-bit installer choice further down.
            If IO.Directory.Exists(DriveAdd & ":\Program Files (x86)") Then
                DriveAdd = DriveAdd & ":\Program Files (x86)"
            Else
                DriveAdd = DriveAdd & ":\Program Files"
            End If

            programfilepath = DriveAdd

            ' Left(DriveAdd, 1) recovers the drive letter from the full path, for example
            ' "C:\Program Files (x86)" gives "C". A failure to create the folder is only logged
            ' and installation continues.
            If IO.Directory.Exists(Microsoft.VisualBasic.Left(DriveAdd, 1) & ":\Program Files\MySQL") = False Then
                Try
                    IO.Directory.CreateDirectory(Microsoft.VisualBasic.Left(DriveAdd, 1) & ":\Program Files\MySQL")
                    CreateLog("MySql folder created.", "Module1", "InstallMySql")
                Catch ex As Exception
                    CreateLog("MySql Folder. Drive Letter = " & Microsoft.VisualBasic.Left(DriveAdd, 1) & " Exception = " & ex.Message, "Module1", "InstallMySql")
                End Try
            Else
                CreateLog("MySql folder Already created.Drive Letter = " & Microsoft.VisualBasic.Left(DriveAdd, 1), "Module1", "InstallMySql")
            End If


            ' In the non-combo branch, installation happens only when the MySQL Server 5.0 folder
            ' is missing and the service status check reports False.
            If IsCombo = False Then
                If IO.Directory.Exists(temp_path) = True Then
                    CreateLog("MySql folder Found. temp_path = " & temp_path, "Module1", "InstallMySql")
                End If
                If Not IO.Directory.Exists(temp_path) Then
                    CreateLog("", "InstallMySql", "Installed MySql in case of Multi User ")
                    Dim isp As Boolean = True
                    Dim Service_Commonpath As String = temp_path & "\"
                    Dim GrantPrivilege As String = "GRANT ALL PRIVILEGES ON *.* TO 'root'@'%' IDENTIFIED BY 'YOUR_DB_PASSWORD' WITH GRANT OPTION;"
                    Dim Result As Boolean
                    ' GetServiceStatus returns its answer through the ByRef Result. In this code a
                    ' False result is the case that triggers a fresh install.
                    GetServiceStatus(serviceName, Result)
                    CreateLog(serviceName & " result = " & Result, "InstallMySql", "Installed MySql in case of Multi User ")
                    If Result = False Then
                        Dim obj As New Process
                        Dim mysql_msi As String
                        CreateLog("Glb_InstallMySQLMyISAM = " & Glb_InstallMySQLMyISAM, "InstallMySql", "Installed MySql in case of Multi User ")
                        If Glb_InstallMySQLMyISAM Then
                            ' The 64-bit package is chosen only when programfilepath equals the
                            ' system ProgramFiles drive plus ":\Program Files (x86)". For example,
                            ' MySQL drive C with an x86 folder and ProgramFiles on C gives
                            ' mysql64.msi. A MySQL drive of D with ProgramFiles on C never
                            ' matches, so mysql.msi is used.
                            If programfilepath = Microsoft.VisualBasic.Left(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), 1) & ":\Program Files (x86)" Then
                                mysql_msi = Application.StartupPath & "\mysql64.msi"
                            Else
                                mysql_msi = Application.StartupPath & "\mysql.msi"
                            End If

                            CreateLog("mysql_msi = " & mysql_msi, "InstallMySql", "Installed MySql in case of Multi User ")
                            Try
                                CreateLog("", "InstallMySql", "Install MySQL msi File")
                                obj.StartInfo.FileName = "msiexec"
                                ' msiexec /i installs the package, /qn suppresses all UI,
                                ' INSTALLDIR points it at temp_path plus a trailing backslash, and
                                ' /L writes a log next to the executable. Doubled quotes in VB
                                ' embed literal quotes around paths that contain spaces.
                                obj.StartInfo.Arguments = "/i """ & mysql_msi & """ /qn INSTALLDIR=""" & Service_Commonpath & """ " & "/L """ & Application.StartupPath & "\MSI-MySQL-Log.txt"""
                                obj.Start()
                                obj.WaitForExit()
                                CreateLog("", "InstallMySql", "Install MySQL msi File Completed")
                            Catch ex As Exception
                                isp = False
                                CreateLog("", "InstallMySql", "Problem Install MySQL msi File Completed")
                                MsgBox("Error in run msiexec  Error:" & ex.Message)
                            End Try

                            Try
                                ' Instance configuration runs only when msiexec could be launched,
                                ' because it needs bin\mysqlinstanceconfig.exe from the freshly
                                ' installed files.
                                If isp = True Then
                                    CreateLog("", "InstallMySql", "Install MySQL Instance File")
                                    obj = New Process
                                    obj.StartInfo.FileName = Service_Commonpath & "bin\mysqlinstanceconfig.exe"
                                    ' Configures a MyISAM instance on port 3306 as a service named
                                    ' serviceName, and sets the root password that the later GRANT
                                    ' command logs in with.
                                    obj.StartInfo.Arguments = "-i -q ServiceName=" & serviceName & " RootPassword=YOUR_DB_PASSWORD ServerType=DEVELOPMENT DatabaseType=MYISAM Port=3306 "
                                    obj.Start()
                                    obj.WaitForExit()
                                    CreateLog("", "InstallMySql", "Install MySQL Instance File Completed")

                                End If
                            Catch ex As Exception
                                isp = False
                                CreateLog(ex.Message, "InstallMySql", "Problem Install MySQL Instance File")
                            End Try
                        Else

                            ' The same x86 test as the MyISAM branch selects between the two 5.4
                            ' packages in the Tools folder. If the chosen file is absent the
                            ' function exits, returning its default value of False.
                            If programfilepath = Microsoft.VisualBasic.Left(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), 1) & ":\Program Files (x86)" Then
                                If File.Exists(Application.StartupPath & "\Tools\mysql64_5.4.msi") = True Then
                                    mysql_msi = Application.StartupPath & "\Tools\mysql64_5.4.msi"
                                Else
                                    MsgBox("MySQL Installation file not found.", vbCritical)
                                    Exit Function
                                End If
                            Else
                                If File.Exists(Application.StartupPath & "\Tools\mysql_5.4.msi") = True Then
                                    mysql_msi = Application.StartupPath & "\Tools\mysql_5.4.msi"
                                Else
                                    MsgBox("MySQL Installation file not found.", vbCritical)
                                    Exit Function
                                End If
                            End If

                            Try
                                CreateLog("", "InstallMySql", "Install MySQL 5.4 msi File")
                                obj.StartInfo.FileName = "msiexec"
                                ' DATADIR is set to the install directory too, so data files are
                                ' placed under the same folder as the binaries.
                                obj.StartInfo.Arguments = "/i """ & mysql_msi & """ /qn INSTALLDIR=""" & Service_Commonpath & """  DATADIR=""" & Service_Commonpath & """ " & "/L """ & Application.StartupPath & "\MSI-MySQL-Log.txt"""
                                obj.Start()
                                obj.WaitForExit()
                                CreateLog("", "InstallMySql", "Install MySQL 5.4 msi File Completed")
                            Catch ex As Exception
                                isp = False
                                CreateLog("", "InstallMySql", "Problem Install MySQL 5.4 msi File Completed")
                                MsgBox("Error in run msiexec  Error:" & ex.Message)
                            End Try

                            Try
                                If isp = True Then
                                    CreateLog("", "InstallMySql", "Install MySQL 5.4 Instance File")
                                    obj = New Process
                                    obj.StartInfo.FileName = Service_Commonpath & "bin\mysqlinstanceconfig.exe"
                                    ' For 5.4 the configurator also receives a log path, a service
                                    ' display name, the install path, a version, a template ini
                                    ' and the target my.ini. It configures an InnoDB instance on
                                    ' port 3306 and adds bin to PATH.
                                    obj.StartInfo.Arguments = "-i -q " & """-l" & Application.StartupPath & "\mysql_config_log.txt"" ""-nMySQL Server 5.4"" ""-p" & Service_Commonpath & """ -v5.4.3 ""-t" & Service_Commonpath & "my-template.ini"" ""-c" & Service_Commonpath & "my.ini"" ServerType=DEVELOPMENT DatabaseType=InnoDB ConnectionUsage=DSS Port=3306 ServiceName=" & serviceName & " RootPassword=YOUR_DB_PASSWORD AddBinToPath=yes StrictMode=yes"
                                    obj.Start()
                                    obj.WaitForExit()
                                    CreateLog("", "InstallMySql", "Install MySQL 5.4 Instance File Completed")

                                End If
                            Catch ex As Exception
                                isp = False
                                CreateLog(ex.Message, "InstallMySql", "Problem Install MySQL 5.4 Instance File")
                            End Try
                        End If

                        ' The GRANT command is shared by both installer variants. It runs through
                        ' the mysql client only while isp is still True, logging in as root with
                        ' the password set during instance configuration.
                        Try
                            If isp = True Then
                                CreateLog("", "InstallMySql", "TF_2013 - True : Set Password and Services to MySQL")
                                obj = New Process
                                obj.StartInfo.FileName = Service_Commonpath & "bin\mysql.exe"
                                obj.StartInfo.Arguments = "-uroot -pYOUR_DB_PASSWORD -e """ & GrantPrivilege & """"
                                obj.Start()
                                obj.WaitForExit()
                                CreateLog("", "InstallMySql", "TF_2013 - True :Set Password and Services to MySQL Completed")
                            End If
                            CreateLog("", "InstallMySql", "Installation of MySql Completed in case of Single User")
                        Catch ex As Exception
                            CreateLog(ex.Message, "InstallMySql", "Problem in Set Password and Services to MySQL")
                        End Try

                    End If
                End If
            ElseIf IsCombo = True Then
                CreateLog("", "InstallMySql", "ISCombo=" & IsCombo)
                ' Mid up to the last backslash drops the final folder name. For example
                ' "C:\Program Files\MySQL\MySQL Server 5.0" becomes "C:\Program Files\MySQL\" and
                ' then "C:\Program Files\MySQL\TDSDATA\". The trailing backslash matters to
                ' CopyFolder and the ini helpers.
                temp_path_TDS = Mid(temp_path, 1, InStrRev(temp_path, "\")) & "TDSDATA\"
                ' The clone needs the main installation as its source. Without it, a message is
                ' shown and End terminates the whole application at once, skipping the remaining
                ' steps and handlers.
                If Not IO.Directory.Exists(temp_path) Then
                    MessageBox.Show("Please Start Goldmine Before TDS Server")
                    End
                End If
                If IO.Directory.Exists(temp_path_TDS) = False Then
                    IO.Directory.CreateDirectory(temp_path_TDS)
                End If


                ' Cloning and service registration happen only when the copied folder is absent,
                ' so an existing copy, its my.ini and its service are left as they are.
                If IO.Directory.Exists(temp_path_TDS & "MySQL Server 5.0") = False Then
                    Dim tds_myinifilepath As String = temp_path_TDS & "MySQL Server 5.0\my.ini"
                    Dim TDS_mysqld_path As String = temp_path_TDS & "MySQL Server 5.0\bin"


                    Try
                        ' CopyFolder creates TDSDATA\MySQL Server 5.0 because the destination ends
                        ' with a backslash. A failure deletes the partial copy so the existence
                        ' check above retries on the next run, then rethrows to the outer handler,
                        ' which logs it.
                        CopyFolder(temp_path, temp_path_TDS)
                    Catch ex As Exception
                        If IO.Directory.Exists(temp_path_TDS & "MySQL Server 5.0") Then IO.Directory.Delete(temp_path_TDS & "MySQL Server 5.0", True)
                        Throw
                    End Try
                    ' The MyISAM setup gets a my.ini written from scratch. Otherwise the copied
                    ' my.ini is kept and only its port and path lines are rewritten.
                    If Glb_InstallMySQLMyISAM Then
                        CreateLog("", "InstallMySql", "Creating my.ini file for TDSGoldmine Start")
                        CreateMYINIFile()
                    Else
                        CreateLog("", "InstallMySql", "Updating my.ini file for TDSGoldmine Start")
                        UpdateMYINIFile()
                    End If

                    Dim mysql_exit As Boolean
                    ' Registration and start are skipped when the MySQLTDS service check returns
                    ' True.
                    GetServiceStatus("MySQLTDS", mysql_exit)
                    If mysql_exit = False Then
                        Try

                            Dim objFastSrv As New Process()
                            If Glb_InstallMySQLMyISAM Then
                                CreateLog("", "InstallMySql", "Installed MySQL for TDSGoldmine Start")
                                ' mysqld --install registers a Windows service named MySQLTDS that
                                ' reads the cloned my.ini, so it uses the copied basedir, datadir
                                ' and port rather than those of the main instance. The server
                                ' binary name differs between the two setups.
                                objFastSrv.StartInfo.FileName = TDS_mysqld_path & "\mysqld-nt.exe"
                                objFastSrv.StartInfo.Arguments = "--install MySQLTDS --defaults-file=""" & tds_myinifilepath & """"
                            Else
                                CreateLog("", "InstallMySql", "Installing MySQLTDS Service for TDSGoldmine Start")
                                objFastSrv.StartInfo.FileName = TDS_mysqld_path & "\mysqld.exe"
                                objFastSrv.StartInfo.Arguments = "--install MySQLTDS --defaults-file=""" & tds_myinifilepath & """"
                            End If
                            objFastSrv.Start()
                            objFastSrv.WaitForExit()
                            CreateLog("", "InstallMySql", "Installed MySQL for TDSGoldmine Completed")
                        Catch ex As Exception
                            CreateLog("", "InstallMySql", "Failed to Installed MySQL for TDSGoldmine Completed")

                        End Try

                        ' Starting the service is a separate try block, so net start is attempted
                        ' even when registration failed. Its failure is only logged.
                        Try
                            CreateLog("", "ServiceTDS", "Starting TDS Service")
                            Dim objFastSrv As New Process()
                            objFastSrv.StartInfo.FileName = "net.exe"
                            objFastSrv.StartInfo.Arguments = "start " & "MySQLTDS"
                            objFastSrv.Start()
                            objFastSrv.WaitForExit()
                            CreateLog("", "ServiceTDS", "Completed TDS Service")
                        Catch ex As Exception
                            CreateLog("", "ServiceTDS", "Fail TDS Service")
                        End Try
                    End If
                End If
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "InstallMySql", "Problem in Instal Combo")
        End Try
    End Function
    ''' <summary>
    ''' Copies recursively and overwrites existing files. DestinationPath must end with "\" on the
    ''' first branch, because the folder name is appended directly. A file that fails to copy is
    ''' logged and skipped; any other error is passed on to the caller.
    ''' </summary>
    Private Sub CopyFolder(ByVal SourcePath As String, ByVal DestinationPath As String)
        ' The existing summary above covers the copy rules. Each level copies its own files before
        ' recursing into subfolders.
        Dim dir As DirectoryInfo = New DirectoryInfo(SourcePath)
        Dim tds As String = ""
        Try
            ' This branch runs when the target folder does not exist yet. The folder name is
            ' appended directly, which relies on DestinationPath ending with a backslash.
            If Directory.Exists(DestinationPath & dir.Name) = False Then
                tds = DestinationPath & dir.Name
                Directory.CreateDirectory(tds)
                For Each filename As IO.FileInfo In dir.GetFiles
                    Try
                        filename.CopyTo(tds & "\" & filename.Name, True)
                    Catch ex As Exception
                        CreateLog(ex.Message, "InstallMySql", "CopyFolder " & filename.FullName)
                    End Try
                Next
                For Each newdir As DirectoryInfo In dir.GetDirectories

                    ' Passing tds plus a trailing backslash keeps that same precondition true for
                    ' every child call.
                    CopyFolder(newdir.FullName, tds & "\")
                Next
            Else
                ' This branch handles a target folder that already exists and inserts its own
                ' separator before the folder name.
                tds = DestinationPath & "\" & dir.Name
                For Each filename As IO.FileInfo In dir.GetFiles
                    Try
                        filename.CopyTo(tds & "\" & filename.Name, True)
                    Catch ex As Exception
                        CreateLog(ex.Message, "InstallMySql", "CopyFolder " & filename.FullName)
                    End Try
                Next
                For Each newdir As DirectoryInfo In dir.GetDirectories

                    CopyFolder(newdir.FullName, tds & "\")
                Next
            End If
        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its stack trace intact. Only per-file
            ' copy errors are swallowed, in the loops above.
            Throw
        End Try
        dir = Nothing

    End Sub
    ''' <summary>
    ''' Builds the my.ini text for the cloned server and writes it into temp_path_TDS. Getportno is
    ''' called once for the client section and once for the mysqld section.
    ''' </summary>
    Private Sub CreateMYINIFile()

        Dim myIniText As String = ""

        myIniText = "[client]" & vbNewLine
        myIniText = myIniText & "port =" & Getportno() & vbNewLine

        myIniText = myIniText & "[MySql]" & vbNewLine
        myIniText = myIniText & "default-character-set=latin1" & vbNewLine

        myIniText = myIniText & "[mysqld]" & vbNewLine
        myIniText = myIniText & "port =" & Getportno() & vbNewLine

        ' Backslashes are turned into forward slashes and the value is quoted for my.ini. For
        ' example "C:\Program Files\MySQL\TDSDATA\" gives basedir "C:/Program
        ' Files/MySQL/TDSDATA/MySQL Server 5.0/".
        myIniText = myIniText & "basedir =" & """" & temp_path_TDS.Replace("\", "/") & "MySQL Server 5.0/" & """" & vbNewLine
        myIniText = myIniText & "datadir =" & """" & temp_path_TDS.Replace("\", "/") & "MySQL Server 5.0/Data/" & """" & vbNewLine
        myIniText = myIniText & "default-character-set=latin1" & vbNewLine
        ' FindMYSQLEngine looks for a default-storage-engine line like this one when it decides
        ' between MyISAM and InnoDB.
        myIniText = myIniText & "default-storage-engine=INNODB" & vbNewLine
        myIniText = myIniText & "sql-mode = " & """" & "STRICT_TRANS_TABLES,NO_AUTO_CREATE_USER,NO_ENGINE_SUBSTITUTION" & """" & vbNewLine
        myIniText = myIniText & "max_connections = 100" & vbNewLine
        myIniText = myIniText & "query_cache_size = 0" & vbNewLine
        myIniText = myIniText & "table_cache = 256" & vbNewLine
        myIniText = myIniText & "tmp_table_size=17M" & vbNewLine
        myIniText = myIniText & "thread_cache_size = 8" & vbNewLine
        myIniText = myIniText & "myisam_max_sort_file_size=100G" & vbNewLine
        myIniText = myIniText & "myisam_max_extra_sort_file_size=100G" & vbNewLine
        myIniText = myIniText & "myisam_sort_buffer_size=33M" & vbNewLine
        myIniText = myIniText & "key_buffer_size=24M" & vbNewLine
        myIniText = myIniText & "read_buffer_size=64K" & vbNewLine
        myIniText = myIniText & "read_rnd_buffer_size=256K" & vbNewLine
        myIniText = myIniText & "sort_buffer_size=256K" & vbNewLine
        myIniText = myIniText & "innodb_additional_mem_pool_size=2M" & vbNewLine
        myIniText = myIniText & "innodb_flush_log_at_trx_commit = 1" & vbNewLine
        myIniText = myIniText & "innodb_log_buffer_size=1M" & vbNewLine
        myIniText = myIniText & "innodb_buffer_pool_size=44M" & vbNewLine
        myIniText = myIniText & "innodb_log_file_size=22M" & vbNewLine
        myIniText = myIniText & "innodb_thread_concurrency = 10" & vbNewLine

        Dim wiriter As StreamWriter
        Try
            ' A failure to delete the old file is ignored. The StreamWriter below opens in
            ' overwrite mode, so an existing file is replaced either way.
            If IO.File.Exists(temp_path_TDS & "\MySQL Server 5.0\my.ini") = True Then
                IO.File.Delete(temp_path_TDS & "\MySQL Server 5.0\my.ini")
            End If
        Catch ex As Exception

        End Try
        Try

            wiriter = New StreamWriter(temp_path_TDS & "\MySQL Server 5.0\my.ini")
            wiriter.WriteLine(myIniText)
            wiriter.Close()
            wiriter.Dispose()

        Catch ex As Exception
            ' On a write error the writer is closed if it was opened. The error itself is
            ' swallowed without logging, so a missing my.ini shows up only when the service
            ' starts.
            If wiriter IsNot Nothing Then
                wiriter.Close()
                wiriter.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Rewrites the copied my.ini in place, replacing every line that begins with port, basedir or
    ''' datadir and copying all other lines unchanged. If the file does not exist, nothing happens.
    ''' </summary>
    Private Sub UpdateMYINIFile()
        Dim myinipath As String
        myinipath = temp_path_TDS & "\MySQL Server 5.0\my.ini"
        If IO.File.Exists(myinipath) = True Then
            Dim str As String
            Dim sb As New System.Text.StringBuilder
            For Each str In IO.File.ReadAllLines(myinipath)
                ' StartsWith is case-sensitive and anchored at the first character, so commented
                ' or indented keys are kept as they are. Both the client and mysqld port lines
                ' receive the new port.
                If str.StartsWith("port") Then
                    sb.AppendLine("port=" & Getportno())
                ElseIf str.StartsWith("basedir") Then
                    sb.AppendLine("basedir=" & """" & temp_path_TDS.Replace("\", "/") & "MySQL Server 5.0/" & """")
                ElseIf str.StartsWith("datadir") Then
                    sb.AppendLine("datadir=" & """" & temp_path_TDS.Replace("\", "/") & "MySQL Server 5.0/Data/" & """")
                Else
                    sb.AppendLine(str)
                End If
            Next
            ' Passing False as the append argument truncates the file, so the rebuilt text fully
            ' replaces the old content.
            Dim file As New System.IO.StreamWriter(myinipath, False)
            file.Write(sb.ToString)
            file.Flush()
            file.Close()
        End If

    End Sub
    ''' <summary>
    ''' Deletes files in the current user's Startup folder whose names contain "TDSS" by Like
    ''' pattern. Any error stops the loop at that file and is ignored.
    ''' </summary>
    Public Sub DeleteStartupTDSserver()
        Dim fi As FileInfo
        Try
            Dim di As DirectoryInfo = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.Startup))
            For Each fi In di.GetFiles
                If fi.Name Like "*TDSS*" Then
                    fi.Delete()
                End If
            Next

        Catch ex As Exception

        Finally
            fi = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Does the same for the all-users Startup folder, whose path comes from the HKLM Shell Folders
    ''' "Common Startup" value. The pattern here is the broader "*TDS*", and errors are ignored the
    ''' same way.
    ''' </summary>
    Public Sub DeleteallUserStartupTdsserver()
        Dim fi As FileInfo
        Try
            Dim strcommonStartupPath As Object = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Microsoft\\Windows\CurrentVersion\\Explorer\\Shell Folders").GetValue("Common Startup")
            Dim di As DirectoryInfo = New DirectoryInfo(strcommonStartupPath)
            For Each fi In di.GetFiles
                If fi.Name Like "*TDS*" Then
                    fi.Delete()

                End If
            Next

        Catch ex As Exception

        Finally
            fi = Nothing
        End Try
    End Sub



    ''' <summary>
    ''' The drive letter defaults to the first character of the system directory. The config file
    ''' can override it, and its WEBETAX/MYSQL node must hold just the letter because ":\Program
    ''' Files..." is appended to it.
    ''' </summary>
    Public Sub FindMYSQLEngine()
        Try
            Dim filepath As String
            CreateLog("Step1", "module1", "FindMyEngine")
            filepath = Environment.SystemDirectory.Substring(0, 1)
            CreateLog("Step2 path = " & filepath, "module1", "FindMyEngine")
            If IO.File.Exists(Application.StartupPath & "\Config\MySqlPathDrive.xml") Then
                Dim xmldoc As New Xml.XmlDocument
                xmldoc.Load(Application.StartupPath & "\Config\MySqlPathDrive.xml")
                filepath = xmldoc.SelectSingleNode("WEBETAX/MYSQL").InnerText
            End If

            Dim mysql_data() As String
            If IO.File.Exists(filepath & ":\Program Files\MySQL\MySQL Server 5.0\my.ini") = True Then
                mysql_data = IO.File.ReadAllLines(filepath & ":\Program Files\MySQL\MySQL Server 5.0\my.ini")
            End If

            ' Matching is case-insensitive. Glb_IsMyISAM is only ever set to False here, so when
            ' no InnoDB engine line is found it keeps whatever value it had before. Any error ends
            ' the scan and is only logged.
            For Each mydet As String In mysql_data
                If mydet.ToLower.StartsWith("default-storage-engine") Then
                    CreateLog("found engine", "module1", "FindMyEngine")
                    If mydet.ToLower.Contains("innodb") = True Then
                        CreateLog("found engine name innodb", "module1", "FindMyEngine")
                        Glb_IsMyISAM = False
                        Exit For
                    End If
                End If
            Next

        Catch ex As Exception
            CreateLog("Error : " & ex.Message, "module1", "FindMyEngine")
        End Try
    End Sub

End Module
