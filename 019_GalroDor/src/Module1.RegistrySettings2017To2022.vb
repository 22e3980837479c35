' Checks the licence settings file for the 2022, 2018 and 2017 server years, raises a financial
' year to the one the registration library holds, and reads the saved proxy.
' RegistrySettingsOfYear reads a four-line settings file and makes sure the user count is stored
' under the MySQL settings folder. It then builds three codes from the registration ID and the
' scrambled activation groups, and compares them with the first three groups of the stored user
' code. Along the way it sets the shared globals NoofClient, Glb_strRegNo and Glb_RegistrationID,
' and on success Glb_cdKey. getproxySetting reads the file that FrmProxySetting writes.
Partial Module Module1

    ' The 2022, 2018 and 2017 server checks follow RegistrySettings2016, with the settings file and
    ' key constants that 007_DALC's DALC_Login uses for the same years.
    Private Function RegistrySettings2022() As Boolean
        ' The three year checks differ only in the settings file name and in the two constants
        ' that scramble the first and second activation groups.
        Return RegistrySettingsOfYear("regGQSettingsTTTT.ini", 6589, 555, "RegistrySettings2022")
    End Function

    Private Function RegistrySettings2018() As Boolean
        Return RegistrySettingsOfYear("regGQSettingsENBM.ini", 6589, 555, "RegistrySettings2018")
    End Function

    Private Function RegistrySettings2017() As Boolean
        Return RegistrySettingsOfYear("regGQSettingsSEBM.ini", 6576, 589, "RegistrySettings2017")
    End Function

    ''' <summary>
    ''' key4 and key5 scramble activation groups one and two. checkName only labels the log entry
    ''' when the check fails with an exception.
    ''' </summary>
    Private Function RegistrySettingsOfYear(ByVal iniName As String, ByVal key4 As Integer, ByVal key5 As Integer, ByVal checkName As String) As Boolean
        Dim strActv, strPid, strUid As String
        Dim UserNumber As Integer
        Try
            Dim blRetVal As Boolean = False
            Dim fso As New Scripting.FileSystemObject
            ' The Settings folder is created even when the check then fails, so its absence never
            ' makes the file test below throw.
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim iniFil As String = My.Application.Info.DirectoryPath & "\Settings\" & iniName
            ' The file's lines are, in order: activation code, product ID, user code and user
            ' count. Without the file all three strings stay Nothing, Trim turns them into "", and
            ' the empty-code test below returns False.
            If fso.FileExists(iniFil) Then
                Dim ts As Scripting.TextStream = fso.OpenTextFile(iniFil)
                strActv = ts.ReadLine()
                strPid = ts.ReadLine()
                strUid = ts.ReadLine()
                Try
                    ' A missing or non-numeric fourth line gives a user count of 0 rather than
                    ' failing the whole check.
                    UserNumber = ts.ReadLine()
                Catch ex As Exception
                    UserNumber = 0
                End Try
                ts.Close()
            End If
            ' A user-count file that already exists wins over the settings file. Otherwise a
            ' positive count is saved there first and read back, so NoofClient always comes from
            ' that file. With no file and a count of 0, NoofClient keeps whatever value it had.
            If File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") Then
                NoofClient = getUserNoFromFile()
            Else
                If UserNumber > 0 Then
                    SaveNoOfUser(UserNumber, GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\")
                    NoofClient = getUserNoFromFile()
                End If
            End If
            Dim regGQMPEg As String = Glb_strRegNo
            ' A blank user or activation code, or one written as "---", fails before any
            ' scrambling is done.
            If (Trim(strUid) = "" Or Trim(strActv) = "" Or Trim(strUid) = "---" Or Trim(strActv) = "---") Then
                blRetVal = False
            Else
                Dim arr0 As Object = Split(strPid, "-", 6)
                Dim arr As Object = Split(strUid, "-", 6)
                Dim arr1 As Object = Split(strActv, "-", 6)
                Try
                    ' When no registration number is known yet, it is taken from whichever library
                    ' is present, with FExpress.dll tried first. A failing library call leaves the
                    ' number empty, and that empty value is what gets stored.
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
                    ' Glb_RegistrationID is set even when neither library is present, so it
                    ' mirrors the Glb_strRegNo value the method started with.
                    Glb_RegistrationID = regGQMPEg
                Catch ex As Exception

                End Try
                regGQMPEg = makeString18Charlong(regGQMPEg)
                ' The three Mid calls cut the ID into positions 1–6, 7–12 and 13–18. Each slice is
                ' scrambled with the same arguments, 7 and 0.
                Dim textid_1 As String = Mid(regGQMPEg, 1, 6)
                Dim textid_2 As String = Mid(regGQMPEg, 7, 6)
                Dim textid_3 As String = Mid(regGQMPEg, 13, 6)
                textid_1 = getScramblekeyNew6(textid_1, 7, 0)
                textid_2 = getScramblekeyNew6(textid_2, 7, 0)
                textid_3 = getScramblekeyNew6(textid_3, 7, 0)
                Dim ck4, ck5, ck6 As String
                ' A client count of 0 or less fails the check. Because NoofClient is the second
                ' scramble argument for the third group, a user count that differs from the
                ' licensed one yields a different third code.
                If (Not (NoofClient = 0) AndAlso NoofClient > 0) Then
                    ' An activation code with fewer than three dash groups makes this indexing
                    ' throw. The outer Catch then logs it and returns False.
                    ck4 = getScramblekeyNew6(arr1(0), 4, key4)
                    ck5 = getScramblekeyNew6(arr1(1), 6, key5)
                    ck6 = getScramblekeyNew6(arr1(2), NoofClient, 5)
                    Dim po4 As String = ""
                    Dim po5, po6 As String
                    po4 = generatingKey(textid_1, ck4)
                    po5 = generatingKey(textid_2, ck5)
                    po6 = generatingKey(textid_3, ck6)
                    ' A Nothing first code becomes "" so that Trim can compare it. The other two
                    ' codes get the same guard by being concatenated with "" in the test below.
                    If IsNothing(po4) Then
                        po4 = ""
                    End If
                    ' All three generated codes must equal the first three user-code groups after
                    ' trimming. For example, user code "AAAAAA-BBBBBB-CCCCCC" passes only if the
                    ' three codes come out as AAAAAA, BBBBBB and CCCCCC.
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
            CreateLog(ex.Message(), "Startup", checkName & "-error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets LatestYear to the financial year that the registration library holds as activated for
    ''' this registration ID. LatestYear is left as it is when no CD key is given or nothing is held.
    ''' </summary>
    Public Sub RectifyActivatedYear(ByRef LatestYear As Integer, ByVal CDKey As String, ByVal RegID As String)
        Try
            ' Without a CD key the registration library is never asked, and LatestYear is left as
            ' it is.
            If CDKey Is Nothing OrElse CDKey.Trim.Length = 0 Then Exit Sub
            Dim savedYear As Double
            Dim savedUsers As Integer
            Dim objDALC_GetRemoteClass As New DALC.GetRemoteClassObject
            objDALC_GetRemoteClass.ReadRegistrationInfo(savedYear, savedUsers, "M", RegID)
            ' The year can only go up. If the library holds 2021 and LatestYear is 2019, the
            ' result is 2021. A held year that is lower, or 0, leaves LatestYear unchanged.
            If savedYear > LatestYear Then
                LatestYear = CInt(savedYear)
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Module1", "RectifyActivatedYear")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the proxy that FrmProxySetting saved in path\Proxy.xml (Proxy/Name, Port, Uname, Pwd).
    ''' A missing file or tag leaves the value empty, and the port 0.
    ''' </summary>
    Public Sub getproxySetting(ByVal path As String, ByRef name As String, ByRef port As Integer, ByRef uname As String, ByRef pwd As String)
        ' The values are cleared first, so a missing file, a missing tag or a load error caught
        ' below all give empty strings and port 0.
        name = "" : port = 0 : uname = "" : pwd = ""
        Try
            If File.Exists(path & "\Proxy.xml") Then
                Dim XMLDoc As New Xml.XmlDocument
                XMLDoc.Load(path & "\Proxy.xml")
                If XMLDoc.SelectSingleNode("Proxy/Name") IsNot Nothing Then name = XMLDoc.SelectSingleNode("Proxy/Name").InnerText
                ' Val reads leading digits only: "3128" gives 3128, "80x" gives 80, and "" or
                ' "abc" gives 0.
                If XMLDoc.SelectSingleNode("Proxy/Port") IsNot Nothing Then port = Val(XMLDoc.SelectSingleNode("Proxy/Port").InnerText)
                If XMLDoc.SelectSingleNode("Proxy/Uname") IsNot Nothing Then uname = XMLDoc.SelectSingleNode("Proxy/Uname").InnerText
                If XMLDoc.SelectSingleNode("Proxy/Pwd") IsNot Nothing Then pwd = XMLDoc.SelectSingleNode("Proxy/Pwd").InnerText
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Module1", "getproxySetting")
        End Try
    End Sub
End Module
