' These startup helpers prepare a database server program. They write and read
' Config\configserver.xml, seed rows in the main database, work out the MySQL port from
' Settings\MySqlPort.ini, share an inbox folder and set year permission flags from registry
' checks. They share module-level state: SetLoginYearPrecedence sets strserverinf and IsCombo.
' setActiveYear later stores strserverinf in bankdata, and Getportno uses IsCombo to pick 3310 or
' 3306, so SetLoginYearPrecedence has to run before both. The table-writing methods first call
' CheckTDSMain on DatabaseNameTDS and do nothing when it returns False. Many methods catch their
' own exceptions and report them through CreateLog instead of throwing.
Imports Scripting
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text
Partial Module Module1

    ''' <summary>
    ''' Writes a full MySQL configserver.xml and overwrites any existing file. The connection string
    ''' is split across three elements, which joined in order give
    ''' "Driver=...;Server=srv;Port=3306;Database=" + "tds;" + "User=root;Password=...;Option=3;"
    ''' for server srv, port 3306 and database tds. Only the first and third pieces pass through
    ''' Encrypt; ConnectionString2 and ServerName stay plain, which lets getServerName read
    ''' ServerName directly.
    ''' </summary>
    Public Sub CreateXmlFiles(ByVal ServerName As String, ByVal Pwd As String, ByVal DBName As String)
        Dim CreateXml As TextStream
        Dim ConnectionStr1 As String
        Dim ConnectionStr3 As String
        Dim ConnectionStr As String
        Try
            ' True overwrites an existing file and False writes ASCII. CreateTextFile does not
            ' create folders, so the Config folder (made by setCopyfile) must already exist;
            ' otherwise the exception is logged and no file is written.
            CreateXml = New Scripting.FileSystemObject().CreateTextFile(My.Application.Info.DirectoryPath + "\Config\configserver.xml", True, False)
            ConnectionStr1 = "Driver={MySQL ODBC 3.51 Driver};Server=" + ServerName + ";Port=" + Glb_SQLPortNo + ";Database="
            ConnectionStr1 = Encrypt(ConnectionStr1)

            ConnectionStr3 = "User=root;Password=" + Pwd + ";Option=3;"
            ConnectionStr3 = Encrypt(ConnectionStr3)

            ' The user name is fixed to root both inside ConnectionString3 and in UserName. The
            ' password is encrypted twice over, once inside ConnectionString3 and once on its own
            ' in PassWord.
            ConnectionStr = "<?xml version=""1.0"" encoding=""utf-8"" ?><TDSConfig><DatabaseType>MySql</DatabaseType><ConnectionString1>" + ConnectionStr1 _
                     + "</ConnectionString1><ConnectionString2>" + DBName + ";</ConnectionString2><ConnectionString3>" + ConnectionStr3 + "</ConnectionString3><UserName>root</UserName><PassWord>" _
                     + Encrypt(Pwd) + "</PassWord><ServerName>" + ServerName + "</ServerName></TDSConfig>"

            CreateXml.Write(ConnectionStr)
            CreateXml.Close()
            CreateXml = Nothing
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "CreateXmlFiles")
        End Try
    End Sub
    ''' <summary>
    ''' Writes a full config when CheckTDSMain finds the main database on ServerName, and otherwise
    ''' ensures a blank config exists. The result reports only whether no exception escaped, not
    ''' whether the database was found. Both file writers catch their own errors, so False comes
    ''' only from constructing Database_Setup or from CheckTDSMain throwing.
    ''' </summary>
    Public Function configXmlFileForCombo(ByVal ServerName As String) As Boolean
        configXmlFileForCombo = False
        Try
            Dim obj_DatabaseSetup As New clsDALC.Database_Setup
            If obj_DatabaseSetup.CheckTDSMain(DatabaseNameTDS, "", ServerName) = True Then
                ' The password argument here is a fixed literal rather than a parameter;
                ' CreateXmlFiles encrypts it into the file.
                CreateXmlFiles(ServerName, "YOUR_DB_PASSWORD", DatabaseNameTDS)
            Else
                ' CreateBlankXmlFiles leaves an existing file untouched, so an earlier full config
                ' survives a failed database check.
                CreateBlankXmlFiles()
            End If
            configXmlFileForCombo = True
        Catch ex As Exception
            configXmlFileForCombo = False
        End Try
    End Function
    ''' <summary>
    ''' Returns the plain ServerName text from configserver.xml, or "" when the file is missing, the
    ''' root is not TDSConfig, or anything throws. A missing ServerName element makes Item return
    ''' Nothing, and the resulting exception is swallowed, so the result is again "". When the file
    ''' is missing it also creates the blank skeleton, so the next call finds a file with an empty
    ''' ServerName.
    ''' </summary>
    Public Function getServerName() As String
        'check database setting file
        getServerName = ""
        Dim dbsetting_path As String
        dbsetting_path = Application.StartupPath + "\Config\configserver.xml"
        Try
            If System.IO.File.Exists(dbsetting_path) = True Then
                Dim xmlDoc As New XmlDocument
                xmlDoc.Load(dbsetting_path)
                ' SelectNodes on the document with a bare name matches only a root element called
                ' TDSConfig, so Count is 0 or 1.
                Dim xmlNode As XmlNodeList = xmlDoc.SelectNodes("TDSConfig")
                If xmlNode.Count > 0 Then
                    getServerName = xmlNode(0).Item("ServerName").InnerText.ToString()
                End If
            Else
                CreateBlankXmlFiles()
            End If
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Uses the same read as getServerName but returns True only when ServerName is non-empty after
    ''' trimming. The blank skeleton, a whitespace-only name, a missing file or any exception all
    ''' give False. Unlike getServerName it does not create the file when it is missing.
    ''' </summary>
    Public Function getIsServerValid() As Boolean
        getIsServerValid = False
        Dim dbsetting_path As String
        dbsetting_path = Application.StartupPath + "\Config\configserver.xml"
        Try
            If System.IO.File.Exists(dbsetting_path) = True Then
                Dim xmlDoc As New XmlDocument
                xmlDoc.Load(dbsetting_path)
                Dim xmlNode As XmlNodeList = xmlDoc.SelectNodes("TDSConfig")
                If xmlNode.Count > 0 Then
                    If xmlNode(0).Item("ServerName").InnerText.ToString.Trim().Length > 0 Then
                        getIsServerValid = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Checks for MySQLdatabase on "localhost" through CheckCompanyDatabase, whatever server the
    ''' config file names; any exception gives False.
    ''' </summary>
    Public Function IsMySqlDatabaseExist() As Boolean
        IsMySqlDatabaseExist = False
        Try
            Dim obj_DatabaseSetup As New clsDALC.Database_Setup
            IsMySqlDatabaseExist = obj_DatabaseSetup.CheckCompanyDatabase(MySQLdatabase, "localhost")
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Writes a skeleton config with every element empty, only when no file exists yet. The
    ''' skeleton lets getServerName and getIsServerValid find a ServerName element, so they return
    ''' "" and False instead of failing on a missing node.
    ''' </summary>
    Public Sub CreateBlankXmlFiles()
        Dim CreateXml As TextStream
        Dim ConnectionStr As String
        Try
            Dim FILE_NAME As String = My.Application.Info.DirectoryPath + "\Config\configserver.xml"
            Dim fsObject As New Scripting.FileSystemObjectClass
            If fsObject.FileExists(FILE_NAME) = False Then 'If the specific file does not exists the create new file
                ' The overwrite flag is False, so if the file appears between the check and this
                ' call, CreateTextFile throws and the error is logged.
                CreateXml = fsObject.CreateTextFile(My.Application.Info.DirectoryPath + "\Config\configserver.xml", False, False)
                ConnectionStr = "<?xml version=""1.0"" encoding=""utf-8"" ?><TDSConfig><DatabaseType></DatabaseType><ConnectionString1></ConnectionString1><ConnectionString2></ConnectionString2><ConnectionString3></ConnectionString3><UserName></UserName><PassWord></PassWord><ServerName></ServerName></TDSConfig>"
                CreateXml.Write(ConnectionStr)
                CreateXml.Close()
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "CreateBlankXmlFiles")
        End Try
    End Sub


    ''' <summary>
    ''' Stores strserverinf as bankname in bankdata. It inserts one row when the table is empty and
    ''' otherwise rewrites every row, because the update has no WHERE. It returns updateTable's
    ''' result, or False when the database check fails or GetTable returns Nothing. There is no Try
    ''' here, so exceptions reach the caller. If SetLoginYearPrecedence found no match, strserverinf
    ''' is "" and an empty name is stored.
    ''' </summary>
    Public Function setActiveYear() As Boolean
        setActiveYear = False
        Dim ds As New DataSet
        Dim ObjDataSetup As New clsDALC.Database_Setup
        If ObjDataSetup.CheckTDSMain(DatabaseNameTDS, "", "") = True Then
            ds = ObjDataSetup.GetTable("select * from bankdata", DatabaseNameTDS)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count <= 0 Then
                    ' Doubling single quotes keeps the SQL literal intact: a value O'x becomes
                    ' 'O''x'.
                    setActiveYear = ObjDataSetup.updateTable("insert into bankdata(bankname)values('" + Replace(strserverinf, "'", "''") + "');", DatabaseNameTDS)
                Else
                    setActiveYear = ObjDataSetup.updateTable("update bankdata set bankname ='" + Replace(strserverinf, "'", "''") + "'", DatabaseNameTDS)
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Does the same bankdata write as setActiveYear, after first trying to derive strserverinf
    ''' from the remote registration year. Only the year lookup is inside the Try; the database part
    ''' below runs whatever happened above.
    ''' </summary>
    Public Function setActiveYearFromService() As Boolean
        CreateLog("Start", "Module1", "setActiveYearFromService")
        setActiveYearFromService = False
        Try
            Dim objDALC_GetRemoteClass As New DALC.GetRemoteClassObject
            objDALC_GetRemoteClass.DALC_login_GetRegYearMU()
            Dim _LatestYear As Integer
            ' _LatestYear starts at 0 and is used only if it comes back above 0 after
            ' RectifyActivatedYear.
            Call RectifyActivatedYear(_LatestYear, objDALC_GetRemoteClass.CDKey_MU, objDALC_GetRemoteClass.RegID_MU)
            If _LatestYear > 0 Then
                ' The last two digits give the start year. For example 2022 gives "22", then 22,
                ' then "ServerActive2223". A year under four digits makes Substring throw, which
                ' is logged and leaves strserverinf unchanged.
                Dim _TempLatestYear As Integer = Val(_LatestYear.ToString().Substring(2, 2))
                strserverinf = "ServerActive" & _TempLatestYear.ToString() & (_TempLatestYear + 1).ToString()
            End If
        Catch ex As Exception
            CreateLog("strserverinf Exception = " + ex.Message.ToString(), "Module1", "setActiveYearFromService")
        End Try
        CreateLog("strserverinf = " + strserverinf, "Module1", "setActiveYearFromService")
        Dim ds As New DataSet
        Dim ObjDataSetup As New clsDALC.Database_Setup
        ' If the lookup failed or gave 0, this writes the earlier strserverinf value, such as the
        ' one SetLoginYearPrecedence chose.
        If ObjDataSetup.CheckTDSMain(DatabaseNameTDS, "", "") = True Then
            ds = ObjDataSetup.GetTable("select * from bankdata", DatabaseNameTDS)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count <= 0 Then
                    setActiveYearFromService = ObjDataSetup.updateTable("insert into bankdata(bankname)values('" + Replace(strserverinf, "'", "''") + "');", DatabaseNameTDS)
                Else
                    setActiveYearFromService = ObjDataSetup.updateTable("update bankdata set bankname ='" + Replace(strserverinf, "'", "''") + "'", DatabaseNameTDS)
                End If
            End If
        End If
        CreateLog("result = " & setActiveYearFromService, "Module1", "setActiveYearFromService")
    End Function
    ''' <summary>
    ''' Keeps one marker row in activeuser, with ID -1, whose Computername column holds today's date
    ''' from GetCurrentDate. It inserts the row when missing and updates it otherwise. It returns
    ''' updateTable's result, or False when the database check fails or GetTable gives Nothing.
    ''' There is no Try, so exceptions reach the caller.
    ''' </summary>
    Public Function updatenewDate() As Boolean

        updatenewDate = False
        Dim ds As New DataSet
        Dim ObjDataSetup As New clsDALC.Database_Setup
        If ObjDataSetup.CheckTDSMain(DatabaseNameTDS, "", "") = True Then
            ' ID -1 is kept apart from the client rows, which setNumberofClients creates from 1
            ' upward and counts with ID > -1.
            ds = ObjDataSetup.GetTable("select * from activeuser where ID = -1", DatabaseNameTDS)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count <= 0 Then
                    ' CreateLog takes (message, form, function), so these calls put the date in
                    ' the function field of each log line.
                    CreateLog("1.1 insert in Updating Date", "updatenewDate", Now.Date.ToString)
                    updatenewDate = ObjDataSetup.updateTable("insert into activeuser(ID,Computername)values(-1,'" + GetCurrentDate() + "');", DatabaseNameTDS)
                    CreateLog("1.2 inserted in Updating Date", "updatenewDate", Now.Date.ToString)
                Else
                    CreateLog("1.3 in Updating Date", "updatenewDate", Now.Date.ToString)
                    updatenewDate = ObjDataSetup.updateTable("update activeuser set Computername ='" + GetCurrentDate() + "' where ID = -1 ", DatabaseNameTDS)
                    CreateLog("1.4 in Updating Date", "updatenewDate", Now.Date.ToString)
                End If
            End If
        End If
        CreateLog(updatenewDate & "Result in Updating Date", "updatenewDate", Now.Date.ToString)
    End Function
    ''' <summary>
    ''' Pads activeuser with placeholder rows until NoofClient rows have ID &gt; -1. Each new row
    ''' has ComputerName " " and Noofuser equal to NoofClient. New IDs continue from the row count,
    ''' not from the highest existing ID. With 2 rows and NoofClient 5, it inserts IDs 3, 4 and 5.
    ''' </summary>
    Public Function setNumberofClients() As Boolean
        setNumberofClients = False
        Dim str As String = ""
        Dim ds As New DataSet
        Dim i As Int16 = 0
        Dim ObjDataSetup As New clsDALC.Database_Setup
        If ObjDataSetup.CheckTDSMain(DatabaseNameTDS, "", "") = True Then
            ds = ObjDataSetup.GetTable("select * from activeuser where ID > -1", DatabaseNameTDS)
            If Not ds Is Nothing Then
                ' Nothing is inserted once the count reaches NoofClient, and no rows are removed
                ' when NoofClient is lower than the count.
                If ds.Tables(0).Rows.Count < NoofClient Then
                    i = ds.Tables(0).Rows.Count
                    setNumberofClients = True
                    ' The loop variable restarts at count+1, so the inserted IDs run count+1
                    ' through NoofClient inclusive.
                    For i = i + 1 To NoofClient
                        str = "insert into Activeuser(ID,ComputerName,Noofuser)values(" & i & ",' '," & NoofClient & ");"
                        ' The result is True only when every insert succeeds. It stays False
                        ' when the table already has
                        ' NoofClient rows or more.
                        If ObjDataSetup.updateTable(str, DatabaseNameTDS) = False Then
                            setNumberofClients = False
                        End If
                    Next
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The zero-padded yyyyMMdd form makes stored dates compare and sort as plain strings in date
    ''' order.
    ''' </summary>
    Public Function GetCurrentDate() As String
        GetCurrentDate = Now.Date.ToString("yyyyMMdd")
    End Function
    ''' <summary>
    ''' Returns True when any running process is named TDSServer or its short form TDSser~1,
    ''' compared case-insensitively; ProcessName carries no .exe extension.
    ''' </summary>
    Private Function chkMultiInstance() As Boolean
        Dim blnResult As Boolean = False
        Dim prcs As Process
        ' GetProcesses includes the calling process, so a process with one of these names always
        ' finds itself.
        Dim aryProcess() As Process = Process.GetProcesses()
        For Each prcs In aryProcess
            If prcs.ProcessName.ToLower = "TDSServer".ToLower Or prcs.ProcessName.ToLower = "TDSser~1".ToLower Then
                blnResult = True
                Exit For
            End If
        Next
        Return blnResult
    End Function
    ''' <summary>
    ''' Returns the MySQL port as a trimmed string and stores it in the shared PortValue. When
    ''' IsCombo is set, it first makes MySqlPort.ini hold exactly 3310. It then returns the ini
    ''' file's first line if the file exists, so a non-combo install whose file holds 3307 gets
    ''' 3307. Otherwise it returns 3310 or 3306. On an exception it logs and returns Nothing.
    ''' </summary>
    Public Function Getportno() As String
        Try
            Dim datafile As TextStream
            Dim fso_C As New Scripting.FileSystemObject()
            ' The Settings folder is created here because OpenTextFile with create True makes the
            ' file but not its folder; WriteFilePath also depends on this folder.
            If fso_C.FolderExists(My.Application.Info.DirectoryPath + "\Settings") = False Then
                fso_C.CreateFolder(My.Application.Info.DirectoryPath + "\Settings")
            End If
            Dim Port As String
            Port = My.Application.Info.DirectoryPath + "\Settings\MySqlPort.ini"
            If IsCombo = True Then
                PortValue = "3310"
                If fso_C.FileExists(Port) = True Then
                    datafile = fso_C.OpenTextFile(Port, Scripting.IOMode.ForReading)
                    Dim datain As String = datafile.ReadLine
                    datafile.Close()
                    If datain <> "3310" Then
                        ' Deleting first and then appending with create True leaves a file whose
                        ' only line is 3310.
                        fso_C.DeleteFile(Port, True)
                        datafile = fso_C.OpenTextFile(My.Application.Info.DirectoryPath + "\Settings\MySqlPort.ini", Scripting.IOMode.ForAppending, True)
                        datafile.WriteLine(PortValue)
                        datafile.Close()
                    Else
                        PortValue = "3310"
                    End If
                Else
                    datafile = fso_C.OpenTextFile(My.Application.Info.DirectoryPath + "\Settings\MySqlPort.ini", Scripting.IOMode.ForAppending, True)
                    datafile.WriteLine(PortValue)
                    datafile.Close()
                End If
            Else
                ' This default is replaced below whenever the ini file exists.
                PortValue = "3306"
            End If
            ' This final read wins whenever the file exists; in combo mode it reads back the 3310
            ' just written.
            If fso_C.FileExists(Port) = True Then
                datafile = fso_C.OpenTextFile(Port, Scripting.IOMode.ForReading)
                PortValue = datafile.ReadLine
                datafile.Close()
            Else
                If IsCombo = True Then
                    PortValue = "3310"
                Else
                    PortValue = "3306"
                End If
            End If
            Getportno = Trim(PortValue)
            fso_C = Nothing
        Catch ex As Exception
            CreateLog(ex.Message, "Module1", "Getportno")
        End Try
    End Function
    ''' <summary>
    ''' Appends one line, "time--form--function--message--", to LogTDSServer.log beside the
    ''' executable and creates the file on first use. Any failure while logging is swallowed, so
    ''' calling CreateLog never throws. The ByRef parameters are only read.
    ''' </summary>
    Public Sub CreateLog(ByRef ErrorMsg As String, ByRef FormName As String, ByRef FunctionName As String)
        Try
            Dim objStream As TextStream
            objStream = New Scripting.FileSystemObject().OpenTextFile(My.Application.Info.DirectoryPath + "\LogTDSServer.log", Scripting.IOMode.ForAppending, True)
            objStream.WriteLine(CStr(Now) + "--" + FormName + "--" + FunctionName + "--" + ErrorMsg + "--")
            objStream.Close()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rewrites Settings\setmultiuserpath.ini with two lines: the startup folder, then the literal
    ''' Multiuser. It returns True only after both lines are written. If the Settings folder is
    ''' missing, the exception is logged and it returns False.
    ''' </summary>
    Public Function WriteFilePath() As Boolean
        WriteFilePath = False
        Dim wfp_FileName, wfp_AppPath As String
        wfp_FileName = "Multiuser"
        wfp_AppPath = System.Windows.Forms.Application.StartupPath
        Dim Fname As String = System.Windows.Forms.Application.StartupPath + "\Settings\setmultiuserpath.ini"
        Dim fs As New Scripting.FileSystemObject
        Try
            If fs.FileExists(Fname) Then
                fs.DeleteFile(Fname, True)
            End If
            ' The empty file is created and closed first, then reopened for writing, so the write
            ' starts from an empty file.
            fs.CreateTextFile(Fname, True, False).Close()
            Dim StreamWriter As Scripting.TextStream = fs.OpenTextFile(Fname, Scripting.IOMode.ForWriting, True)
            StreamWriter.WriteLine(wfp_AppPath)
            StreamWriter.WriteLine(wfp_FileName)
            StreamWriter.Close()
            fs = Nothing
            WriteFilePath = True
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "WriteFilePath() Error... ")
        End Try
    End Function
    ''' <summary>
    ''' Creates a TDSINBOX folder under the startup folder and widens its permissions through a
    ''' generated SHR.bat. It then shares the folder as TDSINBOX with NET SHARE. Neither process is
    ''' waited on or checked, so the result is True as soon as NET starts, and False only if
    ''' starting NET throws. The directory calls are outside any Try, so their exceptions reach the
    ''' caller.
    ''' </summary>
    Public Function CreateTDSINBOX() As Boolean
        Try
            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath + "\SHR.bat") = True Then
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath + "\SHR.bat")
            End If
        Catch ex As Exception

        End Try
        Dim ps_c As New Process
        Dim FileWrite As New Process
        Dim SharePrcs As New Process
        Dim RevomeReadOnly As New Process
        If System.IO.Directory.Exists(System.Windows.Forms.Application.StartupPath + "\TDSINBOX") = False Then
            System.IO.Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath + "\TDSINBOX")
        End If
        Dim pth As String = ""
        Dim fso_N As New Scripting.FileSystemObject()
        ' ShortPath gives the 8.3 form, which goes unquoted into both the cacls line and the NET
        ' arguments.
        pth = fso_N.GetFolder(System.Windows.Forms.Application.StartupPath + "\TDSINBOX").ShortPath
        Dim cpth As String = ""
        cpth = cpth + "pushd ""%allusersprofile%""" + vbCrLf
        ' /T applies the grant to all files and subfolders, and /E edits the existing ACL rather
        ' than replacing it.
        cpth = cpth + "cacls " & pth & " /T /E /G Everyone:C" + vbCrLf
        cpth = cpth + "popd"
        Try
            Dim sw As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath + "\SHR.bat")
            sw.Write(cpth)
            sw.Flush()
            sw.Close()
            FileWrite.StartInfo.FileName = System.Windows.Forms.Application.StartupPath + "\SHR.bat"
            FileWrite.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ' Errors writing or starting the batch are ignored, and the share is still attempted
            ' below.
            FileWrite.Start()
        Catch ex As Exception

        End Try
        Try
            ps_c.StartInfo.FileName = "NET"
            ps_c.StartInfo.Arguments = "SHARE TDSINBOX=" + pth
            ps_c.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ps_c.Start()
            ' This is set once the process starts, before NET SHARE has finished or reported
            ' success.
            CreateTDSINBOX = True
        Catch ex As Exception
            CreateTDSINBOX = False
        End Try
    End Function

    ''' <summary>
    ''' Creates the Config folder when it is missing, which CreateXmlFiles and CreateBlankXmlFiles
    ''' need. It returns True unless creating the folder throws.
    ''' </summary>
    Private Function setCopyfile() As Boolean
        setCopyfile = False
        Try
            Dim fso_C As New Scripting.FileSystemObject()

            If fso_C.FolderExists(My.Application.Info.DirectoryPath + "\Config") = False Then
                fso_C.CreateFolder(My.Application.Info.DirectoryPath + "\Config")
            End If
            setCopyfile = True

        Catch ex As Exception
            setCopyfile = False
        End Try
    End Function
    ''' <summary>
    ''' First clears every year flag, shows the registration button and empties strserverinf. It
    ''' then tries the registry checks in a fixed order: combo checks newest to oldest, then plain
    ''' checks newest to oldest. The first match sets its flags, hides the button, sets strserverinf
    ''' to "ServerActive" plus two-digit start and end years, and returns True. Combo matches also
    ''' set IsCombo to True; nothing here sets it back to False.
    ''' </summary>
    Public Function SetLoginYearPrecedence() As Boolean
        Dim objDALC_GetRemoteClass As New DALC.GetRemoteClassObject
        boolPermit20052006 = False
        boolPermit20062007 = False
        boolPermit20072008 = False
        boolPermit20082009 = False
        boolPermit20092010 = False
        boolPermit20102011 = False
        boolPermit20112012 = False
        boolPermit20122013 = False
        boolPermit20132014 = False
        boolPermit20142015 = False
        boolPermit20152016 = False
        boolPermit20162017 = False
        boolPermit20172018 = False
        boolPermit20182019 = False
        boolPermit20192020 = False
        boolPermit20222023 = False
        visibleregbutton = True
        strserverinf = ""
        ' Because the order is fixed, a machine matching several checks gets the newest combo
        ' grant before any plain one.
        If (RegistrySettingsCombo2022()) Then

            ' Every flag from 2005-2006 through 2019-2020 is enabled, along with 2022-2023.
            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            boolPermit20172018 = True
            boolPermit20182019 = True
            boolPermit20192020 = True
            boolPermit20222023 = True
            visibleregbutton = False
            strserverinf = "ServerActive2223"
            SetLoginYearPrecedence = True
            ' IsCombo makes Getportno use 3310 instead of 3306.
            IsCombo = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettingsCombo2022 True ")

        ElseIf (RegistrySettingsCombo2019()) Then

            ' The grant covers every year from 2005-2006 up to the matched 2019-2020, and the name
            ' matches the "ServerActive1920" form that setActiveYearFromService builds.
            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            boolPermit20172018 = True
            boolPermit20182019 = True
            boolPermit20192020 = True
            visibleregbutton = False
            strserverinf = "ServerActive1920"
            SetLoginYearPrecedence = True
            IsCombo = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettingsCombo2019 True ")

        ElseIf (RegistrySettingsCombo2018()) Then

            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            boolPermit20172018 = True
            boolPermit20182019 = True
            visibleregbutton = False
            strserverinf = "ServerActive1819"
            SetLoginYearPrecedence = True
            IsCombo = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettingsCombo2018 True ")
        ElseIf (RegistrySettingsCombo2017()) Then

            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            boolPermit20172018 = True
            visibleregbutton = False
            strserverinf = "ServerActive1718"
            SetLoginYearPrecedence = True
            IsCombo = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettingsCombo2017 True ")
        ElseIf (RegistrySettingsCombo2016()) Then

            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            visibleregbutton = False
            strserverinf = "ServerActive1617"
            SetLoginYearPrecedence = True
            IsCombo = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettingsCombo2016 True ")
        ElseIf (RegistrySettingsCombo2015()) Then

            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            visibleregbutton = False
            strserverinf = "ServerActive1516"
            SetLoginYearPrecedence = True
            IsCombo = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettingsCombo2015 True ")
        ElseIf (RegistrySettings2022()) Then

            ' This plain branch enables 2005-2006 through 2018-2019 plus 2022-2023, and leaves
            ' IsCombo unchanged.
            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            boolPermit20172018 = True
            boolPermit20182019 = True
            boolPermit20222023 = True
            visibleregbutton = False
            strserverinf = "ServerActive2223"
            SetLoginYearPrecedence = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettings2018 True ")
        ElseIf (RegistrySettings2018()) Then

            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            boolPermit20172018 = True
            boolPermit20182019 = True
            visibleregbutton = False
            strserverinf = "ServerActive1819"
            SetLoginYearPrecedence = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettings2018 True ")
        ElseIf (RegistrySettings2017()) Then

            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            boolPermit20172018 = True
            visibleregbutton = False
            strserverinf = "ServerActive1718"
            SetLoginYearPrecedence = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettings2017 True ")
        ElseIf (RegistrySettings2016()) Then

            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            boolPermit20162017 = True
            visibleregbutton = False
            strserverinf = "ServerActive1617"
            SetLoginYearPrecedence = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettings2016 True ")
        ElseIf (RegistrySettings2015()) Then

            boolPermit20052006 = True
            boolPermit20062007 = True
            boolPermit20072008 = True
            boolPermit20082009 = True
            boolPermit20092010 = True
            boolPermit20102011 = True
            boolPermit20112012 = True
            boolPermit20122013 = True
            boolPermit20132014 = True
            boolPermit20142015 = True
            boolPermit20152016 = True
            visibleregbutton = False
            strserverinf = "ServerActive1516"
            SetLoginYearPrecedence = True
            CreateLog("", "Startup", "SetLoginYearPrecedence-RegistrySettings2015 True ")
        Else
            ' With no match, every flag stays False, the registration button stays visible and
            ' strserverinf stays "", which setActiveYear would then store.
            CreateLog("", "Startup", "SetLoginYearPrecedence-SetLoginYearPrecedence False ")
            SetLoginYearPrecedence = False
        End If
    End Function


End Module
