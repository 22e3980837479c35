' Decides whether a calling client may use the program, runs a one-time server-update handshake,
' checks for the company folders under the user's documents path, and creates the IMPEXP
' organisation database and per-company databases. Client checks read a user list that is either a
' DES-encrypted Userslist.Lst, keyed by a value taken from whichever marker file is in the startup
' folder, or plain Config.xml, and compare the caller against its CLIENTS entries within the
' NOOFUSER limit. Database setup always runs CreateMaster on master before issuing CREATE
' DATABASE. Each .SET script file is then decrypted, and the text of each Setup element is run
' through CreateTable. Files in the startup folder, such as FD.SPA, UPGD.TXT and Localserver.TXT,
' act as flags shared between these methods, and every data call passes the shared trans member.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text

Namespace RemoteClass
Partial Public Class DALC_Combo

    Partial Public Class Database_Setup
        Inherits GetRemotClassObject

        ''' <summary>
        ''' Derives a decryption key, loads the user list and scans its CLIENTS nodes. Any exception
        ''' leaves the result False, and every False result is logged in the Finally block.
        ''' </summary>
        Public Function CheckValidUser(ByVal ClientName As String) As Boolean
            Dim TrueorFalse As Boolean = False
            Try
                Dim xmls As New System.Xml.XmlDocument
                Dim xmlNodes As System.Xml.XmlNodeList
                Dim xmlNodes1 As System.Xml.XmlNodeList
                ' Without Userslist.Lst the plain Config.xml is loaded instead, so no key is
                ' derived.
                If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Userslist.Lst") Then
                    Dim HardDiskNO As String = ""
                    ' Only the first marker file found (Config.Ini, then Hear.Ini, then Setup.Lst)
                    ' chooses the key source. Each branch swallows its own exception and leaves
                    ' HardDiskNO empty.
                    If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Config.Ini") Then
                        Try
                            Dim VNO As Int64 = New ExternFunctions().FNGetVolumeNO
                            ' Right keeps at most the last 10 characters of the volume number.
                            ' This branch therefore never passes the 16-character check below and
                            ' falls back to the Setup.Lst source when that file exists.
                            HardDiskNO = Microsoft.VisualBasic.Right(VNO.ToString, 10)
                        Catch ex As Exception

                        End Try
                    ElseIf System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Hear.Ini") Then
                        Try
                            Dim getVLID As New DllHardDiskNumber.HardDiskNumberClass
                            ' The disk number is trimmed and upper-cased, then passed through
                            ' EncryptString, and the last 16 characters of the result are kept.
                            HardDiskNO = (Microsoft.VisualBasic.Right(EncryptString(Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Trim(getVLID.getHardDiskNumber))), 16))

                        Catch ex As Exception

                        End Try
                    ElseIf System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Setup.Lst") Then
                        Try
                            Dim secondentry As String() = New String() {"BASICAUTH_KEY_PLACEHOLDER"}

                            Dim secpwd As New Express.BasicAuth(secondentry)
                            ' The first 16 characters of getHashType become the key.
                            HardDiskNO = Microsoft.VisualBasic.Left(secpwd.getHashType, 16)
                        Catch ex As Exception

                        End Try
                    Else
                        ' With no marker file, the key is cut from EncryptString applied to an
                        ' empty string.
                        HardDiskNO = (Microsoft.VisualBasic.Left(EncryptString(""), 16))

                    End If

                    ' A key that is not exactly 16 characters after trimming is replaced by the
                    ' Setup.Lst value if that file exists. Otherwise the short key is used
                    ' unchanged.
                    If HardDiskNO.Trim.Length <> 16 Then
                        If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Setup.Lst") Then
                            Try
                                Dim secondentry As String() = New String() {"BASICAUTH_KEY_PLACEHOLDER"}
                                Dim secpwd As New Express.BasicAuth(secondentry)
                                HardDiskNO = (Microsoft.VisualBasic.Left(secpwd.getHashType, 16))
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                    ' DecryptFile logs and returns Nothing when decryption fails. An exception
                    ' from LoadXml then reaches the outer Catch and the result stays False.
                    xmls.LoadXml(DecryptFile(System.Windows.Forms.Application.StartupPath & "\Userslist.Lst", HardDiskNO))
                Else
                    xmls.Load(System.Windows.Forms.Application.StartupPath & "\Config.xml")
                End If
                ' A missing NOOFUSER element makes xmlNodes1(0) Nothing, and the InnerText access
                ' throws into the Catch.
                xmlNodes = xmls.GetElementsByTagName("CLIENTS")
                xmlNodes1 = xmls.GetElementsByTagName("NOOFUSER")
                Dim RegisteredID As String = GetLocalIpAddress()
                ' Matching happens only when the CLIENTS count does not exceed the licensed count.
                ' For example, 5 entries with NOOFUSER 4 reject every caller. Val reads leading
                ' digits only, so a non-numeric count gives 0.
                If xmlNodes.Count <= Val(xmlNodes1(0).InnerText) Then
                    For i As Integer = 0 To xmlNodes.Count - 1
                        ' There are two ways to match. In the first, the entry equals this
                        ' machine's name (case-insensitive) and the caller passed this machine's
                        ' local IP. In the second, the entry equals ClientName case-insensitively.
                        ' For example, entry "SRV1" on machine srv1 accepts a ClientName equal to
                        ' GetLocalIpAddress().
                        If xmlNodes(i).InnerText.ToLower = Environment.MachineName.ToLower AndAlso RegisteredID = ClientName Then
                            TrueorFalse = True
                            Exit For
                        ElseIf xmlNodes(i).InnerText.ToLower = ClientName.ToLower Then
                            TrueorFalse = True
                            Exit For
                        End If

                    Next
                End If

            Catch ex As Exception

            Finally
                ' Finally runs on every path, exceptions included, so every rejection appends a
                ' Registration line naming the client.
                If TrueorFalse = False Then
                    WriteLog2("StopUsed_AfterThisEventItsSaysStopped_" & ClientName, "Registration")
                End If
            End Try

            Return TrueorFalse
        End Function
        ''' <summary>
        ''' Appends a line to IMPEXP\IMPEXPUSERLOG.TXT at the root of the drive holding My
        ''' Documents. The return value is never assigned, so callers get False.
        ''' </summary>
        Private Function WriteLog2(ByVal ClientName As String, ByVal filename As String) As Boolean
            Dim TrueorFalse As Boolean

            Dim MyDocumentFOLDER As String = ""
            Dim LogApplicationPath As String = ""
            MyDocumentFOLDER = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If Trim(MyDocumentFOLDER) = "" Or MyDocumentFOLDER Is Nothing Then
                Dim fsolder As New Scripting.FileSystemObject
                MyDocumentFOLDER = fsolder.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder).Path.ToString
                LogApplicationPath = Microsoft.VisualBasic.Left(MyDocumentFOLDER.ToLower, 3)
            Else
                LogApplicationPath = Microsoft.VisualBasic.Left(MyDocumentFOLDER.ToLower, 3)

            End If

            ' The IMPEXP folder must already exist on that drive. The writer is opened before the
            ' Try, so a failure to open it propagates to the caller.
            Dim swapp As New StreamWriter(LogApplicationPath & "IMPEXP\IMPEXPUSERLOG.TXT", True)
            Try
                ' The line is written as "<filename>  ClientName: <name> DateTime <date> <time>",
                ' and the True passed to the writer makes it append.
                swapp.WriteLine(filename.ToString & "  ClientName: " & ClientName & " DateTime " & Now.Date.Date.ToString & " " & Now.TimeOfDay.ToString)
            Catch ex As Exception
            Finally
                swapp.Close()
                swapp = Nothing
            End Try

        End Function

        ''' <summary>
        ''' A name longer than 10 characters is checked with IsRegisteredClient. A shorter name
        ''' reaches the end and returns the default False. A Nothing name throws on Length, and the
        ''' Catch returns True.
        ''' </summary>
        Public Function IfValidclient(ByVal ClientName As String) As Boolean
            Try
                If ClientName.Length > 10 Then
                    Dim ValidORNOT As Boolean = IsRegisteredClient(ClientName)
                    Return ValidORNOT
                End If
            Catch ex As Exception
                Return True
            End Try
        End Function

        ''' <summary>
        ''' The first line of FD.SPA names the client or IP allowed to trigger an update. The result
        ''' is True only for a name longer than 10 characters when that line matches the caller or
        ''' local IP and the caller is the registered client, the local IP or "administrator".
        ''' FD.SPA is then deleted, so each grant is used once. A short name or a missing file
        ''' returns the default False.
        ''' </summary>
        Public Function IsServerUpdate(ByVal ClientName As String) As Boolean
            If ClientName.Length > 10 Then
                Try
                    If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\FD.SPA") Then
                        Dim SREADER As New StreamReader(System.Windows.Forms.Application.StartupPath & "\FD.SPA")
                        Dim UVALUE As String = SREADER.ReadLine
                        SREADER.Close()
                        SREADER.Dispose()
                        System.GC.Collect()
                        ' An empty file makes UVALUE Nothing, and ToLower throws into the Catch,
                        ' which returns False. Or evaluates both sides, so GetLocalIpAddress is
                        ' called even when the names match.
                        If ClientName.ToLower = UVALUE.ToLower Or GetLocalIpAddress().Trim = UVALUE.Trim Then
                            ' Matching the first line of FD.SPA is not enough: the caller must
                            ' also be the registered client, this machine's IP or the literal
                            ' administrator.
                            If ClientName.ToLower = GetRegisteredClient.Trim.ToLower Or GetLocalIpAddress().Trim = ClientName.Trim Or ClientName.ToLower = "administrator" Then
                                Try
                                    If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\FD.SPA") Then
                                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\FD.SPA")
                                    End If
                                Catch ex As Exception
                                End Try
                                Return True
                            End If
                            Return False
                        End If
                        Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try
            End If
        End Function

        ''' <summary>
        ''' Removes FD.SPA and leaves empty UPGD.TXT and Localserver.TXT as flags. If
        ''' ImpexpServerUpdate.EXE exists, it launches it and kills the server processes. There is
        ''' no declared return type, so the result is Object: True on success and Nothing after an
        ''' exception.
        ''' </summary>
        Public Function StartServerUpdate()
            Try
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\FD.SPA")
                Dim FS As FileStream = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\UPGD.TXT")
                Dim FSS As FileStream = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\Localserver.TXT")
                FS.Close()
                FSS.Close()

                If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\ImpexpServerUpdate.EXE") Then
                    ' The process list is taken before Shell, so the first pass sees only
                    ' processes that were running before the updater started. The second pass
                    ' re-reads the list.
                    Dim arrProcess() As Process = Process.GetProcesses
                    Shell(System.Windows.Forms.Application.StartupPath & "\ImpexpServerUpdate.EXE", AppWinStyle.NormalFocus)
                    For Each p As Process In arrProcess
                        ' ProcessName has no extension, so names are compared upper-cased without
                        ' ".EXE".
                        If p.ProcessName.ToUpper = "IMPEXPSRV" Then
                            p.Kill()
                        End If
                    Next
                    arrProcess = Process.GetProcesses
                    For Each p As Process In arrProcess
                        If p.ProcessName.ToUpper = "IMPEXPLOADSERVER" Or p.ProcessName.ToUpper = "DBSERVICESRV" Then
                            p.Kill()
                        End If
                    Next
                End If
                Return True
            Catch ex As Exception
            End Try

        End Function

        ''' <summary>
        ''' The base folder is My Documents\impexp, or the drive root plus "impexp" when the
        ''' documents path is empty. The result is True only when both ORGCOMPANY and YEARDATA exist
        ''' under it.
        ''' </summary>
        Public Function CheckOrgCompFolder() As Boolean
            Try
                Dim LogApplicationPath As String = ""
                Dim OverAllCompany As String = ""
                Dim MyDocumentFOLDER As String = ""
                MyDocumentFOLDER = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                If Trim(MyDocumentFOLDER) = "" Or MyDocumentFOLDER Is Nothing Then
                    Dim fsolder As New Scripting.FileSystemObject
                    MyDocumentFOLDER = fsolder.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder).Path.ToString
                    LogApplicationPath = Microsoft.VisualBasic.Left(MyDocumentFOLDER.ToLower, 3)
                    OverAllCompany = LogApplicationPath & "impexp".ToLower
                Else
                    OverAllCompany = MyDocumentFOLDER.ToLower & "\" & "impexp".ToLower
                End If

                ' CInt(True) is -1 and CInt(False) is 0, so -1 And -1 gives -1 (True) while any 0
                ' gives 0 (False). Under Option Strict Off the Integer result converts to Boolean.
                If CInt(System.IO.Directory.Exists(OverAllCompany & "\ORGCOMPANY")) And CInt(System.IO.Directory.Exists(OverAllCompany & "\YEARDATA")) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Uses the same base-folder rule as CheckOrgCompFolder but requires only YEARDATA.
        ''' </summary>
        Public Function CheckCompFolder() As Boolean
            Try
                Dim LogApplicationPath As String = ""
                Dim OverAllCompany As String = ""
                Dim MyDocumentFOLDER As String = ""
                MyDocumentFOLDER = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                If Trim(MyDocumentFOLDER) = "" Or MyDocumentFOLDER Is Nothing Then
                    Dim fsolder As New Scripting.FileSystemObject
                    MyDocumentFOLDER = fsolder.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder).Path.ToString
                    LogApplicationPath = Microsoft.VisualBasic.Left(MyDocumentFOLDER.ToLower, 3)
                    OverAllCompany = LogApplicationPath & "impexp".ToLower
                Else
                    OverAllCompany = MyDocumentFOLDER.ToLower & "\" & "impexp".ToLower
                End If

                If System.IO.Directory.Exists(OverAllCompany & "\YEARDATA") = False Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' A missing database other than master triggers CreateMaster on master, and its outcome is
        ''' returned. DatabaseName itself is not created here. A missing master returns False.
        ''' </summary>
        Public Function CheckDatabase(ByVal DatabaseName As String, Optional ByVal ClientName As String = "") As Boolean
            Try
                If CheckDatabaseExists("", "", GetRegisteredClient(), DatabaseName) = False Then
                    If DatabaseName.ToLower <> "master" Then
                        If CreateMaster("master", "") = False Then
                            Return False

                        End If
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Follows the same flow as CheckDatabase, but checks against the given ServerName through
        ''' CheckDatabaseUser and shows any exception in a message box.
        ''' </summary>
        Public Function CheckDatabaseForTDSMultiUSer(ByVal ServerName As String, ByVal DatabaseName As String, Optional ByVal ClientName As String = "") As Boolean
            Try
                If CheckDatabaseUser("", "", ServerName, DatabaseName) = False Then
                    If DatabaseName.ToLower <> "master" Then
                        If CreateMaster("master", "") = False Then
                            Return False
                        End If
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return True
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Only reports whether the database exists on the registered server, with no creation
        ''' step. Exceptions give False.
        ''' </summary>
        Public Function CheckCompanyDatabase(ByVal DatabaseName As String) As Boolean
            Try
                If CheckDatabaseExistsSafely("", "", GetRegisteredClient(), DatabaseName) = False Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Decrypts the script file with a fixed key. Each Setup element's trimmed text of more
        ''' than 10 characters is run by CreateTable against DatabaseName. A failing statement shows
        ''' a message and the loop continues. The return value is never set, so callers get False.
        ''' </summary>
        Public Function CreateTables(ByVal filename As String, ByVal DatabaseName As String) As Boolean

            Dim doc As New System.Xml.XmlDocument
            doc.LoadXml(DecryptFile(filename, "KEY_HERE"))
            Dim xmlNds As System.Xml.XmlNodeList
            xmlNds = doc.GetElementsByTagName("Setup")
            ' The Double counter converts implicitly to the Integer index under Option Strict Off.
            For i As Double = 0 To xmlNds.Count - 1
                Dim tableCreationText As String = Trim(xmlNds(i).InnerText)
                If tableCreationText.Length > 10 Then
                    Try
                        ' The Int16 result of CreateTable is not inspected.
                        Dim IsTableCreated As Int16 = CreateTable(trans, tableCreationText, DatabaseName, True)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
            Next
        End Function
        ''' <summary>
        ''' The ASCII bytes of one key string serve as both DES key and IV, and the whole decrypted
        ''' file is returned as one string. On any error it logs and returns Nothing.
        ''' </summary>
        Public Function DecryptFile(ByVal sInputFilename As String, ByVal sKey As String) As String
            Try
                Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider
                'A 64 bit key and IV is required for this provider.
                'Set secret key For DES algorithm.
                DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
                'Set initialization vector.
                DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)

                'Create a file stream to read the encrypted file back.
                Using fsread As System.IO.FileStream _
                    = New System.IO.FileStream(sInputFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read)

                'Create a DES decryptor from the DES instance.
                Dim desdencrypt As ICryptoTransform = DES.CreateDecryptor()

                'Create crypto stream set to read and do a DES decryption transform on incoming bytes.
                Dim cryptostreamDecr As CryptoStream = New CryptoStream(fsread, desdencrypt, CryptoStreamMode.Read)

                ' Disposing the reader closes the CryptoStream under it, and the outer Using then
                ' closes the file stream.
                Using strRead As StreamReader = New StreamReader(cryptostreamDecr)

                Return strRead.ReadToEnd()
                End Using
                End Using
            Catch ex As Exception
                ' The log text is the same whichever file failed, with only the exception message
                ' appended.
                WriteErrorLOG("Setup.ini file is corrupted " & ex.Message)
            End Try

        End Function
        Private Function GetStartupPath() As String
            Return System.Windows.Forms.Application.StartupPath()
        End Function

        ''' <summary>
        ''' Order matters: prepare master, run CREATE DATABASE IMPEXP in master, run CreateMaster on
        ''' IMPEXP, then apply ORGCOMPANY.SET and YEARDATA.SET. No step result is checked, and the
        ''' method always returns True.
        ''' </summary>
        Public Function CreateOrganisationTable() As Boolean
            Dim ApplicationPath As String = GetStartupPath()

            Dim isMasterPrsnt As Boolean = CreateMaster("master", "")

            Dim DatRaq As DBService.DataRequest = GetDataRequestObject()
            ' The request built by GetDataRequestObject is replaced by the one GetSQLText returns.
            DatRaq = GetSQLText("Create Database IMPEXP", CommandType.Text)
            Dim CreatImpexDatabase As Int16 = ExecSQL(trans, DatRaq, "master", False)

            Dim isImpexpPres As Boolean = CreateMaster("IMPEXP", "")
            Dim CreateOrgCompTable As Boolean = CreateTables(ApplicationPath & "\ORGCOMPANY.SET", "IMPEXP")
            CreateTables(ApplicationPath & "\YEARDATA.SET", "IMPEXP")
            Return True

        End Function
        ''' <summary>
        ''' Returns False when iscompanyCreated reports the company already exists. Otherwise it
        ''' creates the database from master, re-checks that it exists, and then applies the COMPANY
        ''' scripts.
        ''' </summary>
        Public Function CreateComp(ByVal databasename As String) As Boolean
            Dim ApplicationPath As String = GetStartupPath()
            Dim iscreated As Boolean = iscompanyCreated(databasename)
            If iscreated = False Then
                Dim isMasterPrsnt As Boolean = CreateMaster("master", "")
                Dim DatRaq As DBService.DataRequest = GetDataRequestObject()
                ' Closing brackets are doubled so the whole name stays one bracketed identifier:
                ' "A]B" becomes [A]]B].
                DatRaq = GetSQLText("Create Database" & " [" & Replace(databasename, "]", "]]") & "]", CommandType.Text)
                Dim CreatImpexDatabase As Int16 = ExecSQL(trans, DatRaq, "master", False)
                Dim isDBcreated As Boolean = CheckDatabaseExists("", "", GetRegisteredClient(), databasename)
                If isDBcreated = False Then
                    ' If the database still cannot be found, an OK/Cancel box is shown. The answer
                    ' is not used and the method returns False.
                    Dim resu As MsgBoxResult = MsgBox("Take a Data base Backup and Forward to Developer", MsgBoxStyle.OkCancel, "Warning")

                    Return False
                Else
                    ' COMPANY00 runs before CreateMaster on the new database. COMPANY01 to
                    ' COMPANY18 run in order only if CreateMaster succeeds, yet True is returned
                    ' either way.
                    Dim Createledgerclasstable As Boolean = CreateTables(ApplicationPath & "\COMPANY00.SET", databasename)
                    Dim IsMasterThere As Boolean = CreateMaster(databasename, "")
                    If IsMasterThere = True Then
                        Dim IsAddclassinmasterTABLE As Boolean = CreateTables(ApplicationPath & "\COMPANY01.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY02.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY03.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY04.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY05.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY06.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY07.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY08.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY09.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY10.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY11.SET", databasename)
                        Dim Createtable12 As Boolean = CreateTables(ApplicationPath & "\COMPANY12.SET", databasename)
                        Dim Createtable13 As Boolean = CreateTables(ApplicationPath & "\COMPANY13.SET", databasename)
                        Dim Createtable14 As Boolean = CreateTables(ApplicationPath & "\COMPANY14.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY15.SET", databasename)
                        Dim Createtable16 As Boolean = CreateTables(ApplicationPath & "\COMPANY16.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY17.SET", databasename)
                        CreateTables(ApplicationPath & "\COMPANY18.SET", databasename)

                    End If

                End If
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Passes the check to CheckMasterDatabaseExists with the shared trans and returns its
        ''' result, letting exceptions propagate.
        ''' </summary>
        Private Function CheckDatabaseExists(ByVal UserName As String, ByVal Password As String, ByVal ServerName As String, ByVal DatabaseName As String) As Boolean
            If CheckMasterDatabaseExists(trans, DatabaseName, UserName, Password, ServerName) = True Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Uses the remote-server variant of the check with the caller's ServerName.
        ''' </summary>
        Private Function CheckDatabaseUser(ByVal UserName As String, ByVal Password As String, ByVal ServerName As String, ByVal DatabaseName As String) As Boolean
            If CheckDATABASEEXISTWITHSERVERNAMEinRemoteServer(trans, DatabaseName, UserName, Password, ServerName) = True Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Returns True only on a positive check. A negative check falls through to the default
        ''' False, and an exception also gives False.
        ''' </summary>
        Private Function CheckDatabaseExistsSafely(ByVal UserName As String, ByVal Password As String, ByVal ServerName As String, ByVal DatabaseName As String) As Boolean
            Try
                If CheckMasterDatabaseExists(trans, DatabaseName, UserName, Password, ServerName) = True Then
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Contains no check and always returns True.
        ''' </summary>
        Public Function CheckServer() As Boolean
            Try

                Return True
            Catch ex As Exception

            End Try
        End Function
        ''' <summary>
        ''' Counts rows in ORGCOMPANY in IMPEXP and returns True for a count above zero. An
        ''' exception shows a message and returns the default False.
        ''' </summary>
        Public Function isCompanyavalable() As Boolean
            Try
                Dim Query As String = "Select Count(*) from ORGCOMPANY"
                Dim DatRaq As DBService.DataRequest = GetDataRequestObject()
                DatRaq = GetSQLText(Query, CommandType.Text)
                Dim c As Double = CDbl(ExecuteScalar(trans, DatRaq, "IMPEXP", False))
                If c <= 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Function
        ''' <summary>
        ''' The next company ID is the highest CMPID plus one, so a max of 7 gives 8. A max of zero
        ''' or less, or a scalar that cannot convert to Double, gives 1.
        ''' </summary>
        Public Function GetCompanyID() As Double
            Try
                Dim Query As String = "Select Max(CMPID) from YEARDATA"
                Dim DatRaq As DBService.DataRequest = GetDataRequestObject()
                DatRaq = GetSQLText(Query, CommandType.Text)
                Dim c As Double = CDbl(ExecuteScalar(trans, DatRaq, "IMPEXP", False))
                If c <= 0 Then
                    Return 1
                Else
                    Return c + 1
                End If
            Catch ex As Exception
                Return 1
            End Try
        End Function

        ''' <summary>
        ''' Fills the two ByRef values through RegistrationClass. The exact, case-sensitive value
        ''' "localserver" makes it read from FD.SPA in the startup folder, while any other value
        ''' uses the class's default source.
        ''' </summary>
        Public Sub ReadRegistrationInfo(ByRef SavedFyear As Double, ByRef SavedNoOfUser As Integer, ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
            Dim objreg As New RegistrationCommn.RegistrationClass(String.Empty, RegistrtionID)
            If CheckNoOfUserFilePath = "localserver" Then
                objreg.ReadRegistrationInfo(SavedFyear, SavedNoOfUser, System.Windows.Forms.Application.StartupPath & "\FD.SPA")
            Else
                objreg.ReadRegistrationInfo(SavedFyear, SavedNoOfUser)
            End If


        End Sub
    End Class
End Class
End Namespace
