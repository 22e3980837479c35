' Detects a local MySQL server process and starts one if it is missing, alongside small string and
' form-colour helpers. MySQLRunning drives the flow. It probes running processes with four
' checkers, each looking for a loaded mysqld-nt.exe under a different spelling of the install
' path. Between rounds of probes it tries up to three start methods: an existing a.bat, then a
' batch file built by RunMySQLServer, then one built by RunMySQLServer12. Both start routines
' write the options text from GetConfig into the Windows system folder and a StartMySQLServer.bat
' beside the executable, then launch the batch hidden. All paths share the GlobalMySqlDrivepath
' drive letter, and exceptions caught in these routines are logged through CreateLog and not
' rethrown.
Imports System.Text
Imports GalroDor.ConClass
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Drawing

Partial Module Module1

    ''' <summary>
    ''' Maps a numeric string to a single digit: "48" to "57" give "0" to "9", and "58" to "65" wrap
    ''' round to give "0" to "7". For example, "60" gives "2".
    ''' </summary>
    Public Function getNextNumber(sValue As String) As String

        Dim tempstr As String
        Try
            Select Case sValue
                Case "48"
                    tempstr = "0"
                Case "49"
                    tempstr = "1"
                Case "50"
                    tempstr = "2"
                Case "51"
                    tempstr = "3"
                Case "52"
                    tempstr = "4"
                Case "53"
                    tempstr = "5"
                Case "54"
                    tempstr = "6"
                Case "55"
                    tempstr = "7"
                Case "56"
                    tempstr = "8"
                Case "57"
                    tempstr = "9"
                Case "58"
                    tempstr = "0"
                Case "59"
                    tempstr = "1"
                Case "60"
                    tempstr = "2"
                Case "61"
                    tempstr = "3"
                Case "62"
                    tempstr = "4"
                Case "63"
                    tempstr = "5"
                Case "64"
                    tempstr = "6"
                Case "65"
                    tempstr = "7"
            End Select
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getNextNumber-error")
        End Try
        ' Any input outside "48" to "65", including Nothing, matches no Case, so tempstr is never
        ' assigned and the function returns Nothing.
        Return tempstr
    End Function

    ''' <summary>
    ''' Pads or truncates to exactly 20 characters. For example, "ABC" (3 characters) gets the first
    ''' 17 characters of ch_sample appended, and a 25-character input keeps only its first 20.
    ''' </summary>
    Public Function makeString20Charlong(strValue1 As String) As String

        Dim ch_sample As String
        ch_sample = "23681099312345147999"

        Try
            ' Len of Nothing or "" is 0, so such input returns the whole 20-character ch_sample.
            If Len(strValue1) < 20 Then
                makeString20Charlong = strValue1 & Left(ch_sample, 20 - Len(strValue1))
            Else
                makeString20Charlong = Left(strValue1, 20)
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString20Charlong-error")
        End Try
        ' Returns the value assigned through the function name; if the Try failed, that is still
        ' Nothing.
        Return makeString20Charlong

    End Function

    Public Function xpColor() As Integer

        Dim clr As Integer
        ' RGB packs the colour as an OLE colour integer, which is why callers convert it back with
        ' ColorTranslator.FromOle.
        clr = RGB(252, 229, 185)

        Return clr

    End Function

    ''' <summary>
    ''' Gives each form, group box, check box, button, label and radio button yielded by frm the
    ''' xpColor background; all other control types keep their colour.
    ''' </summary>
    Public Sub formcolor(ByRef frm As Object)

        Try

            Dim ctrl As Control
            Dim fs
            fs = New Scripting.FileSystemObjectClass
            ' Iterates frm late-bound, treating each item as a Control; if frm cannot be
            ' enumerated, the exception is caught and logged below.
            For Each ctrl In frm
                If TypeOf ctrl Is Form _
                    Or TypeOf ctrl Is GroupBox _
                    Or TypeOf ctrl Is CheckBox _
                    Or TypeOf ctrl Is Button _
                    Or TypeOf ctrl Is Label _
                    Or TypeOf ctrl Is RadioButton Then

                    ' A label named lblHelp, in any letter case, keeps its own background.
                    If TypeOf ctrl Is Label And UCase(ctrl.Name) = "LBLHELP" Then
                        ' do nothing
                        Continue For
                    End If
                    ' Both branches apply the same colour, so buttons get no distinct treatment.
                    If TypeOf ctrl Is Button Then
                        ctrl.BackColor = ColorTranslator.FromOle(xpColor)
                    Else
                        ctrl.BackColor = ColorTranslator.FromOle(xpColor)
                    End If

                End If
            Next

        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "formcolor-error")
        End Try

    End Sub

    ''' <summary>
    ''' Encodes each character as its character code plus 33, followed by "*". For example, "AB" has
    ''' codes 65 and 66 and becomes "98*99*". Empty input returns "".
    ''' </summary>
    Public Function Encrypt(ByRef str_Renamed As String) As String

        Dim intCount As Short
        Dim strEnc As String

        strEnc = ""

        If Len(str_Renamed) > 0 Then
            For intCount = 1 To Len(str_Renamed)
                ' Every token, including the last one, ends with "*"; Decrypt depends on this
                ' trailing separator.
                strEnc = strEnc & Val(Asc(Mid(str_Renamed, intCount, 1))) + 33 & "*"
            Next
        End If

        Encrypt = strEnc

    End Function


    ''' <summary>
    ''' Reverses Encrypt: each "*"-separated number minus 33 becomes a character, so "98*99*" gives
    ''' back "AB".
    ''' </summary>
    Public Function Decrypt(ByRef str_Renamed As String) As String

        Dim intCount As Short
        Dim strDec As String
        Dim Arrstr As Object

        strDec = ""

        If Len(str_Renamed) > 0 Then

            ' The trailing "*" makes Split return one extra empty element; "98*99*" splits into
            ' "98", "99" and "".
            Arrstr = Split(str_Renamed, "*")

            ' Stops at UBound - 1 to skip that empty last element. Input without a trailing "*"
            ' therefore loses its final number.
            For intCount = 0 To UBound(Arrstr) - 1
                ' Each element is an Object holding a string, so the subtraction converts it to a
                ' number at run time; a non-numeric token throws, and Decrypt has no handler for
                ' it.
                strDec = strDec & Chr(Arrstr(intCount) - 33)
            Next

        End If

        Decrypt = strDec

    End Function


    ''' <summary>
    ''' Returns True as soon as any checker finds the server. Otherwise it escalates: run a.bat,
    ''' re-check, start through RunMySQLServer, re-check, start through RunMySQLServer12, and
    ''' re-check once more.
    ''' </summary>
    Public Function MySQLRunning() As Boolean

        Dim MySQlPath As String
        Dim Res As Boolean
        Dim msg As String
        Dim msgCaption As String
        Dim strhead As String

        Try

            Res = False

            ' MySQlPath is used only to locate a.bat.
            MySQlPath = GlobalMySqlDrivepath & ":\Program Files\MySQL\"

            ' The first round tries only the two checkers that also require the process name to be
            ' mysqld-nt or its short form.
            If ChkMySQLRun() = True Then
                Return True
            Else

                If ChkMySQLRun12() = True Then
                    Return True
                Else
                    ' a.bat is optional. When it is absent, the code goes straight to the full
                    ' four-check round.
                    If System.IO.File.Exists(MySQlPath & "MySQL Server 5.0\a.bat") Then

                        msg = ""
                        msgCaption = "Startup"
                        strhead = "inside MySQLRunning()- executing a.bat"
                        CreateLog(msg, msgCaption, strhead)
                        Try
                            ' Wait is True here, so this call blocks until a.bat finishes before
                            ' the checks below run.
                            Shell(MySQlPath & "MySQL Server 5.0\a.bat", AppWinStyle.Hide, True)
                            strhead = ""
                            msgCaption = "Startup"
                            msg = "MySQLRunning()- a.bat file executed."
                            CreateLog(strhead, msgCaption, msg)
                        Catch ex As Exception
                            msg = ex.Message
                            msgCaption = "Startup"
                            strhead = "MySQLRunning()- error"
                            CreateLog(msg, msgCaption, strhead)
                        End Try

                    End If
                    If ChkMySQLRun() = True Then
                        Return True
                    Else

                        If ChkMySQLRun12() = True Then
                            Return True
                        Else
                            If ChkMySQLRunPML() = True Then
                                Return True
                            Else

                                If ChkMySQLRunPMS() = True Then
                                    Return True
                                Else
                                    ' RunMySQLServer launches its batch without waiting, so the
                                    ' checks that follow can run before mysqld-nt has loaded.
                                    RunMySQLServer()

                                    If ChkMySQLRun() = True Then
                                        Return True
                                    Else
                                        If ChkMySQLRun12() = True Then
                                            Return True
                                        Else
                                            If ChkMySQLRunPML() = True Then
                                                Return True
                                            Else

                                                If ChkMySQLRunPMS() = True Then
                                                    Return True
                                                Else
                                                    ' Last start attempt. It uses the long Program Files
                                                    ' path, whereas RunMySQLServer used the short 8.3
                                                    ' path.
                                                    RunMySQLServer12()
                                                    If ChkMySQLRun() = True Then
                                                        Return True
                                                    Else
                                                        If ChkMySQLRun12() = True Then
                                                            Return True
                                                        Else

                                                            If ChkMySQLRunPML() = True Then
                                                                Return True
                                                            Else

                                                                If ChkMySQLRunPMS() = True Then
                                                                    Return True
                                                                End If
                                                            End If

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Res is never set to True, so reaching this line means every check failed and the
            ' result is False.
            Return Res
        Catch ex As Exception
            ' After logging, execution leaves the function without a Return, so an exception
            ' yields the Boolean default, False.
            msg = ex.Message
            msgCaption = "MySQL Service is not running"
            strhead = "MySQLRunning"
            CreateLog(msg, msgCaption, strhead)
        End Try

    End Function

    ''' <summary>
    ''' Looks for a process named mysqld-nt, or its short name, that has a module loaded from the
    ''' short-path executable on the GlobalMySqlDrivepath drive.
    ''' </summary>
    Public Function ChkMySQLRun() As Boolean

        Dim arl As New ArrayList
        Dim mysqlD As String
        Dim ProgFile As String

        Dim msg As String
        Dim msgCaption As String
        Dim strhead As String

        ProgFile = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)

        msg = ""
        msgCaption = "Startup"
        strhead = "inside ChkMySQLRun()"
        CreateLog(msg, msgCaption, strhead)

        ' ToLower applies only to the literal, and the module path is lowercased before
        ' comparison, so a match requires GlobalMySqlDrivepath to hold a lowercase letter.
        mysqlD = GlobalMySqlDrivepath & ":\Progra~1\MySQL\MYSQLS~1.0\bin\mysqld-nt.exe".ToLower

        ' "." means the local machine.
        For Each targetProcess As Process In Process.GetProcesses(".")

            Try


                ' Reading Modules can throw for processes the current account cannot inspect; the
                ' Catch logs this and moves on to the next process.
                For Each mp As ProcessModule In targetProcess.Modules

                    arl.Add(targetProcess.ProcessName.ToString.ToLower)

                    ' Both the name test and the module path must hold. ProcessName normally has
                    ' no ".exe" suffix, but both forms are accepted.
                    If (targetProcess.ProcessName.ToString.ToLower = "mysqld-nt" Or _
                        targetProcess.ProcessName.ToString.ToLower = "mysqld-nt.exe" Or _
                        targetProcess.ProcessName.ToString.ToLower = "myc8a5~1.exe" Or _
                        targetProcess.ProcessName.ToString.ToLower = "myc8a5~1") And _
                        mp.FileName.ToString.ToLower = mysqlD Then
                        Return True
                    End If
                Next

            Catch ex As Exception
                msg = ex.Message
                msgCaption = "Startup"
                strhead = "inside ChkMySQLRun()-error"
                CreateLog(msg, msgCaption, strhead)

            Finally
                ' Runs on every path, including the early Return, so each inspected Process is
                ' disposed.
                targetProcess.Dispose()
            End Try

        Next
        ' Reached only when no process matched.
        Return False
    End Function

    ''' <summary>
    ''' Same check as ChkMySQLRun, but the executable path is built from the system's Program Files
    ''' folder rather than from GlobalMySqlDrivepath.
    ''' </summary>
    Public Function ChkMySQLRun12() As Boolean

        Dim mysqlD As String
        Dim ProgFile As String

        Dim msg As String
        Dim msgCaption As String
        Dim strhead As String

        msg = ""
        msgCaption = "Startup"
        strhead = "inside ChkMySQLRun12()"
        CreateLog(msg, msgCaption, strhead)

        ' The whole folder path is lowercased, so together with the lowercased literal below, the
        ' full target is lowercase and comparable with the lowercased module path.
        ProgFile = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).ToLower

        mysqlD = ProgFile & "\MySQL\MySQL Server 5.0\bin\mysqld-nt.exe".ToLower

        For Each targetProcess As Process In Process.GetProcesses(".")

            Try


                For Each mp As ProcessModule In targetProcess.Modules

                    If (targetProcess.ProcessName.ToString.ToLower = "mysqld-nt" Or _
                        targetProcess.ProcessName.ToString.ToLower = "mysqld-nt.exe" Or _
                        targetProcess.ProcessName.ToString.ToLower = "myc8a5~1.exe" Or _
                        targetProcess.ProcessName.ToString.ToLower = "myc8a5~1") And _
                        mp.FileName.ToString.ToLower = mysqlD Then
                        Return True
                    End If
                Next

            Catch ex As Exception
                msg = ex.Message
                msgCaption = "Startup"
                strhead = "inside ChkMySQLRun12()-error"
                CreateLog(msg, msgCaption, strhead)

            Finally
                targetProcess.Dispose()
            End Try

        Next
        Return False

    End Function

    ''' <summary>
    ''' Matches on the module path alone: any process that has loaded the short-path mysqld-nt.exe
    ''' counts, whatever its name.
    ''' </summary>
    Public Function ChkMySQLRunPMS() As Boolean

        Dim mysqlD As String
        Dim ProgFile As String
        Dim msg As String
        Dim msgCaption As String
        Dim strhead As String

        msg = ""
        msgCaption = "Startup"
        strhead = "inside ChkMySQLRunPMS()"
        CreateLog(msg, msgCaption, strhead)

        ProgFile = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        ' Same target path as ChkMySQLRun, with the same lowercase requirement on the drive
        ' letter.
        mysqlD = GlobalMySqlDrivepath & ":\Progra~1\MySQL\MYSQLS~1.0\bin\mysqld-nt.exe".ToLower

        For Each targetProcess As Process In Process.GetProcesses(".")

            Try
                For Each mp As ProcessModule In targetProcess.Modules
                    If mp.FileName.ToString.ToLower = mysqlD Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                msg = ex.Message
                msgCaption = "ChkMySQLRunPMS()"
                strhead = "Mysql Database error occur."
                CreateLog(msg, msgCaption, strhead)
            Finally
                targetProcess.Dispose()
            End Try
        Next
        Return False

    End Function

    ''' <summary>
    ''' Like ChkMySQLRunPMS, but compares against the long "Program Files\...\MySQL Server 5.0"
    ''' spelling on the GlobalMySqlDrivepath drive.
    ''' </summary>
    Public Function ChkMySQLRunPML() As Boolean

        Dim mysqlD As String
        Dim ProgFile As String

        Dim msg As String
        Dim msgCaption As String
        Dim strhead As String

        msg = ""
        msgCaption = "Startup"
        strhead = "inside ChkMySQLRunPML()"
        CreateLog(msg, msgCaption, strhead)

        ProgFile = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        ' Only the literal is lowercased; the drive letter is used as stored.
        mysqlD = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\bin\mysqld-nt.exe".ToLower

        For Each targetProcess As Process In Process.GetProcesses(".")

            Try
                For Each mp As ProcessModule In targetProcess.Modules
                    If mp.FileName.ToString.ToLower = mysqlD Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                msg = ex.Message
                msgCaption = "ChkMySQLRunPML()"
                strhead = "Mysql Database error occur."
                CreateLog(msg, msgCaption, strhead)

            Finally
                targetProcess.Dispose()
            End Try
        Next
        Return False

    End Function

    ''' <summary>
    ''' Regenerates the options file and the batch file, then starts mysqld-nt through the batch
    ''' using the short 8.3 bin path.
    ''' </summary>
    Public Sub RunMySQLServer()

        Dim c_fname As String = ""
        Dim msg As String
        Dim msgCaption As String
        Dim strhead As String

        msg = ""
        msgCaption = "Startup"
        strhead = "inside RunMySQLServer()"
        CreateLog(msg, msgCaption, strhead)

        Try

            Dim sb As New StringBuilder
            Dim mystring As String = ""
            Dim str2 As String
            Dim myacces As New Process

            ' The options file goes into the Windows system folder, so writing it needs write
            ' access there; a failure lands in the Catch and nothing is started.
            c_fname = Environment.GetFolderPath(Environment.SpecialFolder.System)

            mystring = GlobalMySqlDrivepath & ":\"

            str2 = GlobalMySqlDrivepath & ":\Program Files"

            ' Both files are deleted and then rewritten on every call, so each start uses a fresh
            ' config from GetConfig.
            If System.IO.File.Exists(c_fname & "\webMyzzxxcc.cnf") Then
                System.IO.File.Delete(c_fname & "\webMyzzxxcc.cnf")
            End If

            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\StartMySQLServer.bat") Then
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\StartMySQLServer.bat")
            End If


            Dim crtcnf As New StreamWriter(c_fname & "\webMyzzxxcc.cnf")
            crtcnf.Write(GetConfig.ToString)
            crtcnf.Close()
            crtcnf.Dispose()

            ' The batch goes to the drive root, switches to the GlobalMySqlDrivepath drive,
            ' changes into the bin folder and runs the server with the generated options file.
            sb.Append("cd\" & vbCrLf)
            sb.Append(mystring & vbCrLf)
            sb.Append("cd " & GlobalMySqlDrivepath & ":\Progra~1\MySQL\MYSQLS~1.0\bin" & vbCrLf)
            ' --defaults-file makes mysqld-nt read its settings from the file written above.
            sb.Append("mysqld-nt --defaults-file=" & c_fname & "\webMyzzxxcc.cnf" & vbCrLf)

            Dim crtbat As New StreamWriter(System.Windows.Forms.Application.StartupPath & "\StartMySQLServer.bat")
            crtbat.Write(sb.ToString)
            crtbat.Close()
            crtbat.Dispose()

            ' Wait is False, so this returns at once while the batch keeps running hidden.
            Shell(System.Windows.Forms.Application.StartupPath & "\StartMySQLServer.bat", AppWinStyle.Hide, False)

        Catch ex As Exception
            msg = ex.Message
            msgCaption = "RunMySQLServer()"
            strhead = "Mysql Database Installation error occur."
            CreateLog(msg, msgCaption, strhead)
        End Try
    End Sub

    ''' <summary>
    ''' Same as RunMySQLServer, overwriting the same two files, but the bin folder is reached
    ''' through the long "Program Files\MySQL\MySQL Server 5.0" path.
    ''' </summary>
    Public Sub RunMySQLServer12()

        Dim c_fname As String = ""
        Dim msg As String
        Dim msgCaption As String
        Dim strhead As String

        Try

            Dim sb As New StringBuilder
            Dim mystring As String = ""
            Dim str2 As String = ""

            msg = ""
            msgCaption = "Startup"
            strhead = "inside RunMySQLServer12()"
            CreateLog(msg, msgCaption, strhead)

            c_fname = Environment.GetFolderPath(Environment.SpecialFolder.System)

            mystring = GlobalMySqlDrivepath & ":\"

            Dim myacces As New Process

            str2 = GlobalMySqlDrivepath & ":\Program Files"

            If System.IO.File.Exists(c_fname & "\webMyzzxxcc.cnf") Then
                System.IO.File.Delete(c_fname & "\webMyzzxxcc.cnf")
            End If

            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\StartMySQLServer.bat") Then
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\StartMySQLServer.bat")
            End If


            Dim crtcnf As New StreamWriter(c_fname & "\webMyzzxxcc.cnf")
            crtcnf.Write(GetConfig.ToString)
            crtcnf.Close()
            crtcnf.Dispose()

            sb.Append("cd\" & vbCrLf)
            sb.Append(mystring & vbCrLf)
            sb.Append("cd " & str2 & "\MySQL\MySQL Server 5.0\bin" & vbCrLf)
            sb.Append("mysqld-nt --defaults-file=" & c_fname & "\webMyzzxxcc.cnf" & vbCrLf)

            Dim crtbat As New StreamWriter(System.Windows.Forms.Application.StartupPath & "\StartMySQLServer.bat")
            crtbat.Write(sb.ToString)
            crtbat.Close()
            crtbat.Dispose()

            ' Also does not wait, so MySQLRunning's final checks may run before the server is up.
            Shell(System.Windows.Forms.Application.StartupPath & "\StartMySQLServer.bat", AppWinStyle.Hide, False)

        Catch ex As Exception
            msg = ex.Message
            msgCaption = "RunMySQLServer12()"
            strhead = "Mysql Database Installation error occur."
            CreateLog(msg, msgCaption, strhead)

        End Try
    End Sub

    ''' <summary>
    ''' Builds my.ini-style text with client, mysql and mysqld sections. The same port goes into
    ''' both the client and mysqld sections, so local clients and the server agree.
    ''' </summary>
    Public Function GetConfig() As String

        Dim str1 As String = ""
        Dim port As Integer = 0
        Dim sb As New StringBuilder

        str1 = GlobalMySqlDrivepath & ":\Program Files"

        ' Getportno supplies the port, and it is called on every build.
        port = Getportno()

        sb.Append("[client]" & vbCrLf)
        sb.Append("port=" & port & vbCrLf)
        sb.Append("[mysql]" & vbCrLf)
        sb.Append("default-character-set=latin1" & vbCrLf)
        sb.Append("[mysqld]" & vbCrLf)
        sb.Append("port=" & port & vbCrLf)
        ' basedir and datadir point at the MySQL Server 5.0 folder on the GlobalMySqlDrivepath
        ' drive.
        sb.Append("basedir = " & str1 & "/MySQL/MySQL Server 5.0/" & vbCrLf)
        sb.Append("datadir = " & str1 & "/MySQL/MySQL Server 5.0/Data/" & vbCrLf)
        sb.Append("default-character-set=latin1" & vbCrLf)
        sb.Append("default-storage-engine=INNODB" & vbCrLf)
        sb.Append("sql-mode = STRICT_TRANS_TABLES,NO_AUTO_CREATE_USER,NO_ENGINE_SUBSTITUTION" & vbCrLf)
        sb.Append("max_connections=100" & vbCrLf)
        sb.Append("query_cache_size=16M" & vbCrLf)
        sb.Append("table_cache=256" & vbCrLf)
        sb.Append("tmp_table_size=9M" & vbCrLf)
        sb.Append("thread_cache_size=8" & vbCrLf)
        sb.Append("myisam_max_sort_file_size=100G" & vbCrLf)
        sb.Append("myisam_max_extra_sort_file_size=100G" & vbCrLf)
        sb.Append("myisam_sort_buffer_size=64M" & vbCrLf)
        sb.Append("key_buffer_size=10M" & vbCrLf)
        sb.Append("read_buffer_size=1M" & vbCrLf)
        sb.Append("read_rnd_buffer_size=4M" & vbCrLf)
        sb.Append("sort_buffer_size=1M" & vbCrLf)
        sb.Append("innodb_additional_mem_pool_size=20M" & vbCrLf)
        sb.Append("innodb_flush_log_at_trx_commit=1" & vbCrLf)
        sb.Append("innodb_log_buffer_size=8M" & vbCrLf)
        sb.Append("innodb_buffer_pool_size=256M" & vbCrLf)
        sb.Append("innodb_log_file_size=10M" & vbCrLf)
        sb.Append("innodb_thread_concurrency=8" & vbCrLf)

        ' The caller writes this text as the entire options file, so any setting not listed here
        ' falls back to the server's built-in default.
        Return sb.ToString

    End Function

End Module
