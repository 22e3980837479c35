' Checks a stored product activation and supplies the keys and settings that check depends on.
' Each RegistrySettings function reads codes from its own ini file and settles the client count in
' NoofClient. It then rebuilds three expected segments from the registration hash and the
' activation code and compares them with the stored user code. The client count comes from an
' encrypted XML file, decrypted with a code that GenrateDecryptCode builds from whichever
' BasicAuth library DLL sits beside the executable. The functions share module-level state:
' Glb_strRegNo, Glb_RegistrationID, Glb_DecCode, NoofClient and Glb_cdKey.
Imports System.IO
Partial Module Module1
    ''' <summary>
    ''' Returns True only when three segments, rebuilt from the registration hash and the ini's
    ''' first line, equal the first three dash-separated parts of its third line; on success
    ''' Glb_cdKey takes the first line, and any exception is logged and yields False.
    ''' </summary>
    Private Function RegistrySettings2016() As Boolean
        ' When the ini file is missing these stay Nothing, and VB's Trim turns Nothing into "", so
        ' the blank check further down rejects the activation.
        Dim strActv, strPid, strUid As String
        Dim UserNumber As Integer
        Try
            Dim blRetVal As Boolean = False
            Dim fso As New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim iniFil As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSSBM.ini"
            ' The ini is read as four lines in order: activation code, product id, user id, then
            ' client count.
            If fso.FileExists(iniFil) Then
                Dim ts As Scripting.TextStream = fso.OpenTextFile(iniFil)
                strActv = ts.ReadLine()
                strPid = ts.ReadLine()
                strUid = ts.ReadLine()
                ' A fourth line that cannot be converted to Integer, or that cannot be read,
                ' leaves the count at 0 rather than failing the whole check.
                Try
                    UserNumber = ts.ReadLine()
                Catch ex As Exception
                    UserNumber = 0
                End Try
                ts.Close()
            End If
            ' An existing BackUP.enc always supplies the count; otherwise a positive ini count is
            ' first written there by SaveNoOfUser and read back, so later runs read it from the
            ' file. If neither applies, NoofClient keeps whatever value it already had.
            If File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") Then
                NoofClient = getUserNoFromFile()
            Else
                If UserNumber > 0 Then
                    SaveNoOfUser(UserNumber, GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\")
                    NoofClient = getUserNoFromFile()
                End If
            End If
            Dim regGQMPEg As String = Glb_strRegNo
            ' A line holding only "---" counts as missing, just like a blank one.
            If (Trim(strUid) = "" Or Trim(strActv) = "" Or Trim(strUid) = "---" Or Trim(strActv) = "---") Then
                blRetVal = False
            Else
                ' Split with a limit of 6 gives at most six parts, the last holding the remainder;
                ' only indexes 0–2 are used, so a code with fewer than three parts throws and the
                ' outer handler returns False.
                Dim arr0 As Object = Split(strPid, "-", 6)
                Dim arr As Object = Split(strUid, "-", 6)
                Dim arr1 As Object = Split(strActv, "-", 6)
                Try
                    ' The hash is fetched only when Glb_strRegNo is still blank, and FExpress.dll
                    ' takes priority over ExpressDisk.dll. If the library call fails, the blank
                    ' value is still stored back into Glb_strRegNo.
                    If regGQMPEg.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\FExpress.dll") Then
                        Try
                            Dim strArr2(0) As String
                            strArr2(0) = "<BASIC_AUTH_KEY>"
                            Dim obj As ExtExpress.BasicAuth = New ExtExpress.BasicAuth(strArr2)
                            regGQMPEg = obj.getHashType
                            Glb_RegistrationID = regGQMPEg
                        Catch ex As Exception

                        End Try
                        Glb_strRegNo = regGQMPEg
                    ElseIf regGQMPEg.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\ExpressDisk.dll") Then
                        Try
                            Dim strArr2(0) As String
                            strArr2(0) = "<BASIC_AUTH_KEY>"
                            Dim obj As Express.BasicAuth = New Express.BasicAuth(strArr2)
                            regGQMPEg = obj.getHashType
                            Glb_RegistrationID = regGQMPEg
                        Catch ex As Exception

                        End Try
                        Glb_strRegNo = regGQMPEg
                    End If
                    Glb_RegistrationID = regGQMPEg
                Catch ex As Exception

                End Try
                ' After makeString18Charlong normalises the value, Mid cuts characters 1–6, 7–12
                ' and 13–18; each piece is scrambled with the same arguments 7 and 0.
                regGQMPEg = makeString18Charlong(regGQMPEg)
                Dim textid_1 As String = Mid(regGQMPEg, 1, 6)
                Dim textid_2 As String = Mid(regGQMPEg, 7, 6)
                Dim textid_3 As String = Mid(regGQMPEg, 13, 6)
                textid_1 = getScramblekeyNew6(textid_1, 7, 0)
                textid_2 = getScramblekeyNew6(textid_2, 7, 0)
                textid_3 = getScramblekeyNew6(textid_3, 7, 0)
                Dim ck4, ck5, ck6 As String
                ' A client count of zero or less skips the comparison, so the function falls
                ' through to False.
                If (Not (NoofClient = 0) AndAlso NoofClient > 0) Then
                    ' Each activation part is scrambled with its own constants; the third passes
                    ' NoofClient as an argument.
                    ck4 = getScramblekeyNew6(arr1(0), 3, 6578)
                    ck5 = getScramblekeyNew6(arr1(1), 5, 587)
                    ck6 = getScramblekeyNew6(arr1(2), NoofClient, 5)
                    Dim po4 As String = ""
                    Dim po5, po6 As String
                    po4 = generatingKey(textid_1, ck4)
                    po5 = generatingKey(textid_2, ck5)
                    po6 = generatingKey(textid_3, ck6)
                    ' Only po4 is guarded explicitly; po5 and po6 are guarded by the "" &
                    ' concatenation in the comparison, which turns Nothing into "".
                    If IsNothing(po4) Then
                        po4 = ""
                    End If
                    ' VB's And evaluates all three comparisons, and both sides are trimmed, so
                    ' surrounding spaces in the ini do not affect the match.
                    If Trim(po4) = Trim("" & arr(0)) And Trim("" & po5) = Trim("" & arr(1)) And Trim("" & po6) = Trim("" & arr(2)) Then
                        Glb_cdKey = strActv
                        blRetVal = True
                        Return blRetVal
                    End If
                End If
                blRetVal = False
                Return blRetVal
            End If
        Catch ex As Exception
            CreateLog(ex.Message(), "Startup", "RegistrySettings2016-error")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as RegistrySettings2016 but reads regGQSettingsFSBM.ini and scrambles
    ''' the activation parts with the pairs 3/2596, 1/398 and NoofClient/4. Its log entry names this
    ''' function.
    ''' </summary>
    Private Function RegistrySettings2015() As Boolean
        Dim strActv, strPid, strUid As String
        Dim UserNumber As Integer
        Try
            Dim blRetVal As Boolean = False
            Dim fso As New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim iniFil As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsFSBM.ini"
            If fso.FileExists(iniFil) Then
                Dim ts As Scripting.TextStream = fso.OpenTextFile(iniFil)
                strActv = ts.ReadLine()
                strPid = ts.ReadLine()
                strUid = ts.ReadLine()
                Try
                    UserNumber = ts.ReadLine()
                Catch ex As Exception
                    UserNumber = 0
                End Try
                ts.Close()
            End If
            If File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") Then
                NoofClient = getUserNoFromFile()
            Else
                ' The ini count reaches BackUP.enc only when it is positive; a 0 from a failed
                ' conversion never overwrites anything.
                If UserNumber > 0 Then
                    SaveNoOfUser(UserNumber, GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\")
                    NoofClient = getUserNoFromFile()
                End If
            End If
            Dim regGQMPEg As String = Glb_strRegNo
            If (Trim(strUid) = "" Or Trim(strActv) = "" Or Trim(strUid) = "---" Or Trim(strActv) = "---") Then
                blRetVal = False
            Else
                Dim arr0 As Object = Split(strPid, "-", 6)
                Dim arr As Object = Split(strUid, "-", 6)
                Dim arr1 As Object = Split(strActv, "-", 6)
                Try
                    If regGQMPEg.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\FExpress.dll") Then
                        Try
                            Dim strArr2(0) As String
                            strArr2(0) = "<BASIC_AUTH_KEY>"
                            Dim obj As ExtExpress.BasicAuth = New ExtExpress.BasicAuth(strArr2)
                            regGQMPEg = obj.getHashType
                            Glb_RegistrationID = regGQMPEg
                        Catch ex As Exception

                        End Try
                        Glb_strRegNo = regGQMPEg
                    ElseIf regGQMPEg.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\ExpressDisk.dll") Then
                        Try
                            Dim strArr2(0) As String
                            strArr2(0) = "<BASIC_AUTH_KEY>"
                            Dim obj As Express.BasicAuth = New Express.BasicAuth(strArr2)
                            regGQMPEg = obj.getHashType
                            Glb_RegistrationID = regGQMPEg
                        Catch ex As Exception

                        End Try
                        Glb_strRegNo = regGQMPEg
                    End If
                    Glb_RegistrationID = regGQMPEg
                Catch ex As Exception

                End Try
                regGQMPEg = makeString18Charlong(regGQMPEg)
                Dim textid_1 As String = Mid(regGQMPEg, 1, 6)
                Dim textid_2 As String = Mid(regGQMPEg, 7, 6)
                Dim textid_3 As String = Mid(regGQMPEg, 13, 6)
                textid_1 = getScramblekeyNew6(textid_1, 7, 0)
                textid_2 = getScramblekeyNew6(textid_2, 7, 0)
                textid_3 = getScramblekeyNew6(textid_3, 7, 0)
                Dim ck4, ck5, ck6 As String
                ' As in the 2016 check, a non-positive NoofClient means the stored code can never
                ' be accepted.
                If (Not (NoofClient = 0) AndAlso NoofClient > 0) Then
                    ck4 = getScramblekeyNew6(arr1(0), 3, 2596)
                    ck5 = getScramblekeyNew6(arr1(1), 1, 398)
                    ck6 = getScramblekeyNew6(arr1(2), NoofClient, 4)
                    Dim po4 As String = ""
                    Dim po5, po6 As String
                    po4 = generatingKey(textid_1, ck4)
                    po5 = generatingKey(textid_2, ck5)
                    po6 = generatingKey(textid_3, ck6)
                    If IsNothing(po4) Then
                        po4 = ""
                    End If
                    If Trim(po4) = Trim("" & arr(0)) And Trim("" & po5) = Trim("" & arr(1)) And Trim("" & po6) = Trim("" & arr(2)) Then
                        Glb_cdKey = strActv
                        blRetVal = True
                        Return blRetVal
                    End If
                End If
                blRetVal = False
                Return blRetVal
            End If
        Catch ex As Exception
            CreateLog(ex.Message(), "Startup", "RegistrySettings2015-error")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Decrypts BackUP.enc with the code from GenrateDecryptCode, parses the result as XML and
    ''' returns Val of root/no. Val reads leading digits, so "12x" gives 12 and "x" gives 0. A
    ''' missing file leaves the document empty, so SelectSingleNode returns Nothing and reading
    ''' InnerText throws. That exception, or any decrypt or parse failure, returns 0.
    ''' </summary>
    Public Function getUserNoFromFile() As Integer
        Dim xmlDoc As New Xml.XmlDocument
        Try
            If File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") Then
                ' Written without parentheses, GenrateDecryptCode is called, and its string result
                ' is passed as the key.
                xmlDoc.LoadXml(DecryptFile(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc", GenrateDecryptCode))
                CreateLog("GenrateDecryptCode done.", "Module1", "getUserNoFromFile")
            End If
            Return Val(xmlDoc.SelectSingleNode("root/no").InnerText)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same as getUserNoFromFile, but it reads the copy under the TDSData folder and decrypts with
    ''' GenrateDecryptCodeForCombo. Its log entry still names getUserNoFromFile.
    ''' </summary>
    Public Function getUserNoFromFileForCombo() As Integer
        Dim xmlDoc As New Xml.XmlDocument
        Try
            If File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\TDSData\MySQL Server 5.0\Settings\BackUP.enc") Then
                xmlDoc.LoadXml(DecryptFile(GlobalMySqlDrivepath & ":\Program Files\MySQL\TDSData\MySQL Server 5.0\Settings\BackUP.enc", GenrateDecryptCodeForCombo))
                CreateLog("GenrateDecryptCodeForCombo done.", "Module1", "getUserNoFromFile")
            End If
            Return Val(xmlDoc.SelectSingleNode("root/no").InnerText)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns the cached Glb_DecCode when it is not blank. Otherwise it takes the first eight
    ''' characters of getHashType, from FExpress.dll's library if present, else from
    ''' ExpressDisk.dll's, and caches them in Glb_DecCode. Left returns the whole hash if it is
    ''' shorter than eight characters. With neither DLL present, the blank value is returned.
    ''' </summary>
    Public Function GenrateDecryptCode() As String
        Dim DecCode As String = Glb_DecCode
        Dim regGQMPEg As String = ""
        Try
            If DecCode.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\FExpress.dll") Then
                CreateLog("FExpress.dll found.", "check", "GenrateDecryptCode")
                Try
                    Dim strArr2(0) As String
                    strArr2(0) = "<BASIC_AUTH_KEY>"
                    Dim obj As ExtExpress.BasicAuth = New ExtExpress.BasicAuth(strArr2)
                    regGQMPEg = Left(obj.getHashType, 8)
                    CreateLog("1", "Startup", "GenrateDecryptCode")
                    Dim hash As String = obj.getHashType
                    CreateLog("2", "Startup", "GenrateDecryptCode")
                    DecCode = Left(hash, 8)
                    CreateLog("3", "Startup", "GenrateDecryptCode")
                    CreateLog("DecCode generated.", "Startup", "GenrateDecryptCode")
                    Glb_DecCode = DecCode
                    Return DecCode
                Catch ex As Exception
                    CreateLog(ex.Message(), "check", "GenrateDecryptCode if FExpress.dll")
                    ' A failure in the FExpress branch returns immediately, without trying
                    ' ExpressDisk.dll.
                    Return DecCode
                End Try
            End If
            ' Reached only when the FExpress branch was skipped, because that branch returns from
            ' both its Try and its Catch.
            If DecCode.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\ExpressDisk.dll") Then
                CreateLog("ExpressDisk.dll found.", "check", "GenrateDecryptCode")
                Try
                    Dim strArr2(0) As String
                    strArr2(0) = "<BASIC_AUTH_KEY>"
                    Dim obj As Express.BasicAuth = New Express.BasicAuth(strArr2)
                    DecCode = Left(obj.getHashType, 8)
                    Glb_DecCode = DecCode
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            CreateLog(ex.Message(), "Startup", "GenrateDecryptCode-error")
        End Try
        Return DecCode
    End Function

    ''' <summary>
    ''' Unlike GenrateDecryptCode it does not cache anything, so each call fetches the hash again
    ''' and overwrites Glb_strRegNo with the full value. It returns the first eight characters, or
    ''' "" if the library call fails.
    ''' </summary>
    Public Function GenrateDecryptCodeForCombo() As String
        Dim DecCode As String = ""
        Dim regGQMPEg As String = ""
        Try
            If File.Exists(Application.StartupPath & "\FExpress.dll") Then
                CreateLog("FExpress.dll found.", "check", "GenrateDecryptCodeForCombo")
                Try
                    Dim strArr2(0) As String
                    strArr2(0) = "<BASIC_AUTH_KEY>"
                    Dim obj As ExtExpress.BasicAuth = New ExtExpress.BasicAuth(strArr2)
                    Glb_strRegNo = obj.getHashType
                    regGQMPEg = Left(Glb_strRegNo, 8)
                    CreateLog("Glb_strRegNo read.", "Startup", "GenrateDecryptCodeForCombo")
                    CreateLog("DecCode generated.", "Startup", "GenrateDecryptCodeForCombo")
                    DecCode = Left(Glb_strRegNo, 8)
                    Return DecCode
                Catch ex As Exception
                    Return DecCode
                End Try
            End If
            ' When FExpress.dll exists this block is never reached; the Else fallback runs only
            ' when neither DLL is present.
            If File.Exists(Application.StartupPath & "\ExpressDisk.dll") Then
                CreateLog("ExpressDisk.dll found.", "check", "GenrateDecryptCodeForCombo")
                Try
                    Dim strArr2(0) As String
                    strArr2(0) = "<BASIC_AUTH_KEY>"
                    Dim obj As Express.BasicAuth = New Express.BasicAuth(strArr2)
                    Glb_strRegNo = obj.getHashType
                    DecCode = Left(Glb_strRegNo, 8)
                Catch ex As Exception
                    Return DecCode
                End Try
            Else
                CreateLog("ExpressDisk.dll or FExpress.dll not found.", "check", "GenrateDecryptCodeForCombo")
                ' With no library available, the code comes from the first eight characters of
                ' makeString16Charlong applied to an empty string.
                DecCode = Left(makeString16Charlong(""), 8)
            End If
        Catch ex As Exception
            CreateLog(ex.Message(), "Startup", "GenrateDecryptCodeForCombo-error")
        End Try
        Return DecCode
    End Function

    ''' <summary>
    ''' Returns Nothing when the config file or the RENVELIN/MYSQL node is missing.
    ''' </summary>
    Public Function ReadMySqlSerivceName() As String
        Dim xmlDoc As New Xml.XmlDocument
        Try
            ' The file is looked up in the Config folder under the startup path, and the node text
            ' is returned untrimmed.
            xmlDoc.Load(Application.StartupPath & "\Config\MySqlServiceName.xml")
            Dim myXPath As String = "RENVELIN/MYSQL"
            Return xmlDoc.SelectSingleNode(myXPath).InnerText
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the drive letter from Config\MySqlPathDrive.xml only if it names an existing drive.
    ''' The comparison trims and upper-cases it, then checks it against the first letter of each
    ''' drive name, so " d" matches "D:\" and " d" itself is returned. If there is no match, or the
    ''' file or node is missing, the function ends without a Return and gives Nothing.
    ''' </summary>
    Public Function ReadMySqlPathDrive() As String
        Dim xmlDoc As New Xml.XmlDocument
        Dim sDrive As String = ""
        Try
            xmlDoc.Load(Application.StartupPath & "\Config\MySqlPathDrive.xml")
            Dim myXPath As String = "WEBETAX/MYSQL"
            sDrive = xmlDoc.SelectSingleNode(myXPath).InnerText
            Dim iCnt As Short
            For iCnt = 0 To My.Computer.FileSystem.Drives.Count - 1
                If sDrive.Trim.ToUpper = Left(My.Computer.FileSystem.Drives.Item(iCnt).Name.Trim.ToUpper, 1) Then
                    Return sDrive
                End If
            Next
        Catch ex As Exception

        End Try
    End Function
End Module
