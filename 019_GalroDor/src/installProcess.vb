''' <summary>
''' Installs a bundled MySQL server as the Windows service MySQLTDS and reports install progress.
''' UnzipMySQLServer0 drives the sequence: it extracts the zip into WinInstallPath, writes init.txt
''' with the root password statements, writes My.ini using the port from PortSetting.xml, writes
''' a.bat to remove and reinstall the service, runs a.bat, starts the service through NET.EXE and
''' deletes DBSettingN.txt. The processes are launched without waiting for them to finish.
''' InstallPercent measures progress by comparing the size of the server folder on disk with a fixed
''' expected total, and CreateUninstall_BAT and ApplyPassword3 are separate public entry points.
''' </summary>
Public Class InstallProcess
    Private SHL As New Shell32.Shell
    Public Shared NetPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\NET.EXE"
    ''' <summary>
    ''' The expected total size in bytes of a complete server folder, used as the denominator in
    ''' InstallPercent.
    ''' </summary>
    Private Shared FullInstallSize As Long = 145752064

    Private Shared Function Unzip(ByVal strSrcPath As String, ByVal strDestPath As String)
        Try
            Dim shlObj As Shell32.Shell = New Shell32.Shell
            ' Shell NameSpace opens the zip file as a folder, so copying its items extracts the
            ' archive.
            Dim copyFrom As Shell32.Folder = shlObj.NameSpace(strSrcPath)
            Dim copyTo As Shell32.Folder = shlObj.NameSpace(strDestPath)
            Dim copyItems As Shell32.FolderItems = copyFrom.Items()
            ' In the Shell copy options, 4 hides the progress dialog and 16 answers Yes to All, so
            ' existing files are overwritten without a prompt.
            copyTo.CopyHere(copyItems, 16 + 4)
        Catch ex As Exception

        End Try
    End Function

    Public Shared Sub UnzipMySQLServer0()
        Unzip(Application.StartupPath & "\Settings\MySQLNEW.zip", WinInstallPath)
        ' The ini files are written before CreateA_BAT, which looks up My.ini under WinInstallPath
        ' to get its short path.
        CreateInitINI()
        CreateMyINI()
        CreateA_BAT()
        InstallMySQLService1()

        StartMySQLService2()
        If System.IO.File.Exists(Application.StartupPath & "\DBSettingN.txt") Then
            Try
                System.IO.File.Delete(Application.StartupPath & "\DBSettingN.txt")
            Catch ex As Exception

            End Try
        End If

    End Sub

    Public Shared Function InstallMySQLService1()
        Dim myfso As New Scripting.FileSystemObject
        ' The 8.3 short path avoids the spaces in "MySQL Server 5.0". Passing False means the
        ' batch file is not waited for.
        Shell(myfso.GetFile(WinInstallPath & "MySQL Server 5.0\a.bat").ShortPath, AppWinStyle.NormalFocus, False)
    End Function

    Public Shared Function StartMySQLService2()
        Dim Proc2 As New Process
        Proc2.StartInfo.FileName = NetPath
        Proc2.StartInfo.Arguments = " START MySQLTDS"
        Proc2.Start()

    End Function

    Private Shared Function getPort() As String
        ' 3310 is kept whenever the file is missing, has no root/port node, or holds text that
        ' does not convert to Integer.
        Dim port As Integer = 3310
        Dim _XML As New Xml.XmlDocument
        Try
            _XML.Load(Application.StartupPath & "\Config\PortSetting.xml")
            port = _XML.SelectSingleNode("root/port").InnerText
        Catch ex As Exception
        End Try
        getPort = port
    End Function

    Private Shared Function CreateMyINI()
        Dim MySQLRoot As String = ""
        Dim CProgramFile As String = ""
        Dim fso As New Scripting.FileSystemObject

        CProgramFile = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        ' Both branches give MySQLRoot the same value, based on GlobalMySqlDrivepath.
        If Trim(CProgramFile) = "" Or CProgramFile Is Nothing Then
            CProgramFile = fso.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path
            MySQLRoot = GlobalMySqlDrivepath & ":\Program Files"
        Else
            MySQLRoot = GlobalMySqlDrivepath & ":\Program Files"
        End If

        Dim RootPath As String = MySQLRoot & "\MySQL\TDSData\"
        Dim BaseDirLoc As String = MySQLRoot & "/MySQL/TDSData/MySQL Server 5.0/"
        Dim DataDirLoc As String = MySQLRoot & "/MySQL/TDSData/MySQL Server 5.0/Data/"

        ' Slashes are made uniform, so with drive "C" the basedir becomes "C:/Program
        ' Files/MySQL/TDSData/MySQL Server 5.0/".
        BaseDirLoc = Replace(BaseDirLoc, "\", "/")
        DataDirLoc = Replace(DataDirLoc, "\", "/")

        Dim MINI_Text As String = ""
        MINI_Text &= "[client]" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "port=" & getPort() & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "[mysql]" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "default-character-set=latin1" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "[mysqld]" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "port=" & getPort() & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "basedir=" & """" & BaseDirLoc & """" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "datadir=" & """" & DataDirLoc & """" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "default-character-set=latin1" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "default-storage-engine=MYISAM" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "sql-mode=""STRICT_TRANS_TABLES,NO_AUTO_CREATE_USER,NO_ENGINE_SUBSTITUTION""" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "max_connections=100" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "query_cache_size=16M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "table_cache=256" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "tmp_table_size=9M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "thread_cache_size=8" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "myisam_max_sort_file_size=100G" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "myisam_max_extra_sort_file_size=100G" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "myisam_sort_buffer_size=64M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "key_buffer_size=10M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "read_buffer_size=1M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "read_rnd_buffer_size=4M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "sort_buffer_size=1M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "innodb_additional_mem_pool_size=20M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "innodb_flush_log_at_trx_commit=1" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "innodb_log_buffer_size=8M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "innodb_buffer_pool_size=256M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "innodb_log_file_size=10M" & vbNewLine
        MINI_Text &= vbNewLine
        MINI_Text &= "innodb_thread_concurrency=8" & vbNewLine

        ' The same text is written both to the server folder and to its Bin folder.
        Dim StrWr As New System.IO.StreamWriter(RootPath & "MySQL Server 5.0\My.ini")
        StrWr.Write(MINI_Text)
        StrWr.Close()

        Dim StrWrB As New System.IO.StreamWriter(RootPath & "MySQL Server 5.0\Bin\My.ini")
        StrWrB.Write(MINI_Text)
        StrWrB.Close()

    End Function

    Private Shared Function CreateInitINI()
        ' Sets the root password for connections from localhost and from any host ('%').
        Dim MINI_Text As String = "SET PASSWORD FOR 'root'@'localhost' = PASSWORD('YOUR_DB_PASSWORD');" & vbNewLine & "SET PASSWORD FOR 'root'@'%' = PASSWORD('YOUR_DB_PASSWORD');"

        Dim StrWr As New System.IO.StreamWriter(WinInstallPath & "MySQL Server 5.0\init.txt")
        StrWr.Write(MINI_Text)
        StrWr.Close()

        Dim StrWrB As New System.IO.StreamWriter(WinInstallPath & "MySQL Server 5.0\BIN\init.txt")
        StrWrB.Write(MINI_Text)
        StrWrB.Close()

    End Function

    Private Shared Function CreateA_BAT()
        Dim fsoB As New Scripting.FileSystemObject
        Dim ini_file As Scripting.IFile = fsoB.GetFile(WinInstallPath & "MySQL Server 5.0\My.ini")
        Dim MINI_Text As String = ""
        MINI_Text &= "cd\" & vbNewLine
        ' "cd\" moves to the root of the current drive, Left(WinInstallPath, 2) switches drives
        ' (for example "D:"), and the next line changes into the bin folder.
        MINI_Text &= Left(WinInstallPath, 2) & vbNewLine
        MINI_Text &= "cd " & WinInstallPath & "MySQL Server 5.0\bin" & vbNewLine
        ' The service is stopped and removed first so that reinstalling over an existing MySQLTDS
        ' service can go ahead.
        MINI_Text &= "NET STOP MySQLTDS" & vbNewLine
        MINI_Text &= "mysqld-nt --remove MySQLTDS" & vbNewLine
        ' The init file is given by its short path so the argument contains no spaces.
        MINI_Text &= "mysqld-nt --install MySQLTDS --init-file=" & ini_file.ShortPath & vbNewLine
        MINI_Text &= "NET START MySQLTDS" & vbNewLine
        Dim StrWrB As New System.IO.StreamWriter(WinInstallPath & "MySQL Server 5.0\a.bat")
        StrWrB.Write(MINI_Text)
        StrWrB.Close()
    End Function

    ''' <summary>
    ''' Writes u.bat with only the stop and remove steps; nothing in this class runs it.
    ''' </summary>
    Public Shared Function CreateUninstall_BAT()
        Dim fsoB As New Scripting.FileSystemObject
        Dim MINI_Text As String = ""
        MINI_Text &= "cd\" & vbNewLine
        MINI_Text &= Left(WinInstallPath, 2) & vbNewLine
        MINI_Text &= "cd " & WinInstallPath & "MySQL Server 5.0\bin" & vbNewLine
        MINI_Text &= "NET STOP MySQLTDS" & vbNewLine
        MINI_Text &= "mysqld-nt --remove MySQLTDS" & vbNewLine
        Dim StrWrB As New System.IO.StreamWriter(WinInstallPath & "MySQL Server 5.0\u.bat")
        StrWrB.Write(MINI_Text)
        StrWrB.Close()
    End Function

    Public Shared Function ApplyPassword3()
        Dim Proc1 As New Process
        Proc1.StartInfo.FileName = WinInstallPath & "MySQL Server 5.0\bin\mysqld-nt.exe"
        ' mysqld-nt.exe is started directly with myinit.ini from bin, and the process is not
        ' waited for.
        Proc1.StartInfo.Arguments = " --init-file=" & WinInstallPath & "MySQL Server 5.0\bin\myinit.ini"
        Proc1.Start()

    End Function

    Public Shared Function InstallPercent() As Long

        ' Integer percent, truncated: for example, 72876032 bytes installed gives 72876032 * 100 /
        ' 145752064 = 50. A folder larger than the total gives more than 100.
        InstallPercent = Int((GetInstalledSize() * 100) / FullInstallSize)

    End Function

    Private Shared Function DirectorySize(ByVal sPath As String, Optional ByVal bRecursive As Boolean = True) As Long
        Dim lDirSize As Long
        Dim oDir As IO.DirectoryInfo
        Dim oFile As IO.FileInfo
        Dim oSubDir As IO.DirectoryInfo
        oDir = New IO.DirectoryInfo(sPath)
        Try
            For Each oFile In oDir.GetFiles
                lDirSize += oFile.Length
            Next oFile
            If bRecursive Then
                For Each oSubDir In oDir.GetDirectories()
                    ' Each subfolder adds its own total, and a subfolder that fails contributes 0
                    ' while the rest are still counted.
                    lDirSize = lDirSize + DirectorySize(oSubDir.FullName, True)
                Next oSubDir
            End If
            DirectorySize = lDirSize
        Catch ex As IO.FileNotFoundException

        Catch ex As Exception
            ' A missing folder, as before extraction, lands here, so InstallPercent reports 0.
            DirectorySize = 0
        End Try
    End Function

    Private Shared Function GetInstalledSize() As Long

        Return DirectorySize(WinInstallPath & "MySQL Server 5.0", True)
    End Function


End Class
