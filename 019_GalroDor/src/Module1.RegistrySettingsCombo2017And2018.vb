' Two functions check a stored combo registration against this machine's registration number, one
' for the 2018 scheme and one for the 2017 scheme. Each reads three dash-separated lines (user,
' key, device) from its own ini file under the MySQL Settings folder on GlobalMySqlDrivepath. It
' then takes the registration number from Glb_strRegNo, an ExtExpress or Express BasicAuth hash,
' or a padded string, and cuts that number into three slices. The first six digits of the user
' line choose the parameters for decoding the user pieces, and each slice combined with one
' decoded piece must equal the matching piece of the device line. On success they set Glb_cdKey
' and IsCombo; every other outcome, including an exception, returns False.
Imports Express
Imports System.IO
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32
Imports System.Math
Imports Scripting
Imports ExtExpress


Partial Module Module1


    ''' <summary>
    ''' Returns True only when all three labels built from the registration slices match the device
    ''' line of regGQSettingsENBM.ini. Any exception from file reading, indexing or Substring lands
    ''' in the outer Catch, which logs it and returns False.
    ''' </summary>
    Private Function RegistrySettingsCombo2018() As Boolean
        Try

            Dim strTmpCrckTyp As String
            Dim strCrckLstDte As String
            Dim fso As New Scripting.FileSystemObject()

            Dim NoOfDevices As String
            Dim TmprUser As Object
            Dim TmprDev As Object
            Dim tmprlev As Object

            Dim strCDKeyLabel As String
            Dim strCDUserLabel As String
            Dim strCDDevLabel As String

            Dim cdKey As String
            Dim cdUser As String
            Dim cdDev As String

            Dim strRegNo As String


            ' False is the default, so every early Exit Function below reports failure.
            RegistrySettingsCombo2018 = False


            ' The drive prefix is resolved once and cached in the module-level variable for later
            ' calls.
            If Len(GlobalMySqlDrivepath) = 0 Then
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If

            Dim path As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim file As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsENBM.ini"
            ' The folder is created when missing, but the ini file cannot exist yet in that case,
            ' so the check below still exits with False.
            If fso.FolderExists(path) = False Then
                fso.CreateFolder(path)
            End If
            'If file alearedy available checking the settings
            If fso.FileExists(file) Then
                Dim b As Scripting.TextStream
                b = fso.OpenTextFile(file, Scripting.IOMode.ForReading)
                ' The file order is user line, then key line, then device line.
                cdUser = b.ReadLine
                cdKey = b.ReadLine
                cdDev = b.ReadLine
                b.Close()


            Else
                Exit Function
            End If

            ' A zero client count from the first source falls back to the combo source. If both
            ' give zero, validation is skipped further down.
            NoofClient = getUserNoFromFile()

            If NoofClient = 0 Then
                NoofClient = getUserNoFromFileForCombo()
            End If

            CreateLog(GlobalMySqlDrivepath & NoofClient, "Module1", "RegistrySettingsCombo2018")

            strRegNo = Glb_strRegNo

            ' A blank or "---" user or device line means no registration is stored. The key line
            ' is not tested here.
            If Trim(cdDev) = "" Or Trim(cdUser) = "" Or Trim(cdDev) = "---" Or Trim(cdUser) = "---" Then
                RegistrySettingsCombo2018 = False
                Exit Function
            End If

            ' Split keeps at most 6 pieces and only indexes 0 to 2 are read, so a line with fewer
            ' than three pieces throws and ends in the outer Catch.
            TmprDev = Split(cdKey, "-", 6)
            tmprlev = Split(cdDev, "-", 6)
            TmprUser = Split(cdUser, "-", 6)


            Try

                ' A fresh number is fetched only while no number is cached. FExpress.dll takes
                ' priority over ExpressDisk.dll.
                If CStr(strRegNo).Trim.Length = 0 AndAlso IO.File.Exists(Application.StartupPath & "\FExpress.dll") = True Then
                    ' Is it Express (or FExpress)
                    Try
                        Dim arrUUIDs As String() = {"<AUTH_KEY>"}
                        Dim obj As ExtExpress.BasicAuth = New ExtExpress.BasicAuth(arrUUIDs)
                        strRegNo = obj.getHashType()
                        Glb_RegistrationID = strRegNo
                    Catch ex As Exception
                    End Try
                    ' The result is cached even when getHashType threw and the number stayed
                    ' empty. The padding step below then handles it.
                    Glb_strRegNo = strRegNo

                ElseIf CStr(strRegNo).Trim.Length = 0 AndAlso IO.File.Exists(Application.StartupPath & "\ExpressDisk.dll") = True Then
                    Try
                        Dim arrUUIDs As String() = {"<AUTH_KEY>"}
                        Dim obj As Express.BasicAuth = New Express.BasicAuth(arrUUIDs)
                        strRegNo = obj.getHashType()
                        Glb_RegistrationID = strRegNo
                    Catch ex As Exception
                    End Try
                    Glb_strRegNo = strRegNo
                Else
                    ' Otherwise the number comes from makeString19Charlong applied to an empty
                    ' string.
                    strRegNo = makeString19Charlong("")
                    Glb_strRegNo = strRegNo
                End If
            Catch ex As Exception

            End Try

            ' The slicing below reads characters 1 to 18, so shorter numbers are padded first.
            If CStr(strRegNo).Trim.Length < 19 Then
                strRegNo = makeString19Charlong(strRegNo)
            End If


            Dim RegNo As String
            Dim tmpKey As String
            Dim tmpLev As String
            Dim tmpDev As String


            RegNo = CStr(strRegNo)
            ' Mid is 1-based. For example, "ABCDEFGHIJKLMNOPQRS" gives "ABCDEF", "GHIJKL" and
            ' "MNOPQR"; the 19th character is never used.
            tmpKey = Mid(RegNo, 1, 6)
            tmpLev = Mid(RegNo, 7, 6)
            tmpDev = Mid(RegNo, 13, 6)

            tmpKey = getScramblekey_2018(tmpKey, 7, 0)
            tmpLev = getScramblekey_2018(tmpLev, 7, 0)
            tmpDev = getScramblekey_2018(tmpDev, 7, 0)

            ' Validation runs only for a positive client count, because that count feeds the third
            ' decoded value.
            If NoofClient <> 0 AndAlso NoofClient > 0 Then

                ' Val reads the first six characters of the user line as a number to choose the
                ' decoding parameters. For example, "882500-..." gives 882500, which falls in
                ' [881900, 883400), so _2018 decoding is used with (9, 5791), (7, 412) and
                ' (NoofClient, 32). A line shorter than six characters throws here.
                If Val(CStr(cdUser).Substring(0, 6)) >= 881900 And Val(CStr(cdUser).Substring(0, 6)) < 883400 Then
                    strTmpCrckTyp = getScramblekey_2018(TmprUser(0), 9, 5791)
                    strCrckLstDte = getScramblekey_2018(TmprUser(1), 7, 412)
                    NoOfDevices = getScramblekey_2018(TmprUser(2), NoofClient, 32)
                ElseIf Val(CStr(cdUser).Substring(0, 6)) >= 880800 And Val(CStr(cdUser).Substring(0, 6)) < 881900 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 3, 8561)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 9, 592)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 75)

                ElseIf Val(CStr(cdUser).Substring(0, 6)) >= 879900 And Val(CStr(cdUser).Substring(0, 6)) < 880800 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 8, 4983)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 6, 738)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 84)

                ElseIf Val(CStr(cdUser).Substring(0, 6)) >= 884800 And Val(CStr(cdUser).Substring(0, 6)) < 887000 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 7, 9716)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 6, 884)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 73)

                ElseIf Val(CStr(cdUser).Substring(0, 6)) >= 887800 And Val(CStr(cdUser).Substring(0, 6)) < 890000 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 5, 8365)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 9, 857)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 65)

                ElseIf Val(CStr(cdUser).Substring(0, 6)) >= 832000 And Val(CStr(cdUser).Substring(0, 6)) < 854999 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 4, 6589)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 6, 555)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 5)

                End If
                ' If the prefix matched no range, the three decoded values were never assigned and
                ' are passed here as Nothing.
                strCDKeyLabel = generatingKey6Combo_2018(tmpKey, strTmpCrckTyp)
                strCDDevLabel = generatingKey6Combo_2018(tmpLev, strCrckLstDte)
                strCDUserLabel = generatingKey6Combo_2018(tmpDev, NoOfDevices)

                If strCDKeyLabel Is Nothing Then strCDKeyLabel = ""

                ' All three labels must equal the first three pieces of the device line after
                ' trimming. Because And does not short-circuit, every comparison is evaluated, and
                ' a short device line throws into the outer Catch.
                If Trim(strCDKeyLabel) = Trim("" & tmprlev(0)) And Trim(strCDDevLabel) = Trim("" & tmprlev(1)) And Trim(strCDUserLabel) = Trim("" & tmprlev(2)) Then

                    ' On success, the user line is published as the active key and combo mode is
                    ' flagged for the rest of the program.
                    Glb_cdKey = cdUser
                    IsCombo = True
                    RegistrySettingsCombo2018 = True
                    Exit Function
                End If
            End If

            ' This point is reached when the client count is not positive or any label differs.
            RegistrySettingsCombo2018 = False


            Exit Function


        Catch ex As Exception
            ' Only the exception message is logged, and the function still reports failure.
            CreateLog(ex.Message, "Startup", "RegistrySettingsCombo2018-error")
            RegistrySettingsCombo2018 = False
        End Try

    End Function

    ''' <summary>
    ''' Follows the same steps as the 2018 check but reads regGQSettingsSEBM.ini and pads the
    ''' registration number to 16 characters. It cuts 5-character slices, uses only
    ''' getScramblekeyNew6 with generatingKey6Combo, and applies its own range table.
    ''' </summary>
    Private Function RegistrySettingsCombo2017() As Boolean
        Try

            Dim strTmpCrckTyp As String
            Dim strCrckLstDte As String
            Dim fso As New Scripting.FileSystemObject()

            Dim NoOfDevices As String
            Dim TmprUser As Object
            Dim TmprDev As Object
            Dim tmprlev As Object

            Dim strCDKeyLabel As String
            Dim strCDUserLabel As String
            Dim strCDDevLabel As String

            Dim cdKey As String
            Dim cdUser As String
            Dim cdDev As String

            Dim strRegNo As String


            RegistrySettingsCombo2017 = False


            If Len(GlobalMySqlDrivepath) = 0 Then
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If

            Dim path As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim file As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSEBM.ini"
            If fso.FolderExists(path) = False Then
                fso.CreateFolder(path)
            End If
            'If file alearedy available checking the settings
            If fso.FileExists(file) Then
                Dim b As Scripting.TextStream
                b = fso.OpenTextFile(file, Scripting.IOMode.ForReading)
                cdUser = b.ReadLine
                cdKey = b.ReadLine
                cdDev = b.ReadLine
                b.Close()


            Else
                Exit Function
            End If

            ' The client count comes from the same sources as the 2018 check, and this call
            ' overwrites the shared NoofClient.
            NoofClient = getUserNoFromFile()

            If NoofClient = 0 Then
                NoofClient = getUserNoFromFileForCombo()
            End If

            CreateLog(GlobalMySqlDrivepath & NoofClient, "Module1", "RegistrySettingsCombo2018")

            strRegNo = Glb_strRegNo

            ' Stored lines that are blank or "---" are rejected before any decoding.
            If Trim(cdDev) = "" Or Trim(cdUser) = "" Or Trim(cdDev) = "---" Or Trim(cdUser) = "---" Then
                RegistrySettingsCombo2017 = False
                Exit Function
            End If

            TmprDev = Split(cdKey, "-", 6)
            tmprlev = Split(cdDev, "-", 6)
            TmprUser = Split(cdUser, "-", 6)


            Try

                If CStr(strRegNo).Trim.Length = 0 AndAlso IO.File.Exists(Application.StartupPath & "\FExpress.dll") = True Then
                    ' Is it Express (or FExpress)
                    Try
                        Dim arrUUIDs As String() = {"<AUTH_KEY>"}
                        Dim obj As ExtExpress.BasicAuth = New ExtExpress.BasicAuth(arrUUIDs)
                        strRegNo = obj.getHashType()
                        Glb_RegistrationID = strRegNo
                    Catch ex As Exception
                    End Try
                    Glb_strRegNo = strRegNo

                ElseIf CStr(strRegNo).Trim.Length = 0 AndAlso IO.File.Exists(Application.StartupPath & "\ExpressDisk.dll") = True Then
                    Try
                        Dim arrUUIDs As String() = {"<AUTH_KEY>"}
                        Dim obj As Express.BasicAuth = New Express.BasicAuth(arrUUIDs)
                        strRegNo = obj.getHashType()
                        Glb_RegistrationID = strRegNo
                    Catch ex As Exception
                    End Try
                    Glb_strRegNo = strRegNo
                Else
                    ' The number is padded to 16 characters here, not 19 as in the 2018 check.
                    strRegNo = makeString16Charlong("")
                    Glb_strRegNo = strRegNo
                End If
            Catch ex As Exception

            End Try

            ' The slices below cover characters 1 to 15, so 16 characters are required.
            If CStr(strRegNo).Trim.Length < 16 Then
                strRegNo = makeString16Charlong(strRegNo)
            End If


            Dim RegNo As String
            Dim tmpKey As String
            Dim tmpLev As String
            Dim tmpDev As String


            RegNo = CStr(strRegNo)
            ' For example, "ABCDEFGHIJKLMNOP" gives "ABCDE", "FGHIJ" and "KLMNO"; the 16th
            ' character is never used.
            tmpKey = Mid(RegNo, 1, 5)
            tmpLev = Mid(RegNo, 6, 5)
            tmpDev = Mid(RegNo, 11, 5)

            tmpKey = getScramblekeyNew6(tmpKey, 7, 0)
            tmpLev = getScramblekeyNew6(tmpLev, 7, 0)
            tmpDev = getScramblekeyNew6(tmpDev, 7, 0)

            If NoofClient <> 0 AndAlso NoofClient > 0 Then

                ' The first range here spans [880800, 883400), so a prefix such as 882500 uses (3,
                ' 8561), (9, 592) and (NoofClient, 75). Prefixes in 832000 to 854999 match no
                ' range in this check.
                If Val(CStr(cdUser).Substring(0, 6)) >= 880800 And Val(CStr(cdUser).Substring(0, 6)) < 883400 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 3, 8561)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 9, 592)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 75)

                ElseIf Val(CStr(cdUser).Substring(0, 6)) >= 879900 And Val(CStr(cdUser).Substring(0, 6)) < 880800 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 8, 4983)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 6, 738)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 84)

                ElseIf Val(CStr(cdUser).Substring(0, 6)) >= 884800 And Val(CStr(cdUser).Substring(0, 6)) < 887000 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 7, 9716)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 6, 884)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 73)

                ElseIf Val(CStr(cdUser).Substring(0, 6)) >= 887800 And Val(CStr(cdUser).Substring(0, 6)) < 890000 Then
                    strTmpCrckTyp = getScramblekeyNew6(TmprUser(0), 5, 8365)
                    strCrckLstDte = getScramblekeyNew6(TmprUser(1), 9, 857)
                    NoOfDevices = getScramblekeyNew6(TmprUser(2), NoofClient, 65)

                End If
                ' Labels come from generatingKey6Combo rather than the _2018 variant, so a 2018
                ' ini cannot pass this check unless both routines happen to agree.
                strCDKeyLabel = generatingKey6Combo(tmpKey, strTmpCrckTyp)
                strCDDevLabel = generatingKey6Combo(tmpLev, strCrckLstDte)
                strCDUserLabel = generatingKey6Combo(tmpDev, NoOfDevices)

                If strCDKeyLabel Is Nothing Then strCDKeyLabel = ""

                ' As in the 2018 check, all three trimmed labels must match the device pieces.
                If Trim(strCDKeyLabel) = Trim("" & tmprlev(0)) And Trim(strCDDevLabel) = Trim("" & tmprlev(1)) And Trim(strCDUserLabel) = Trim("" & tmprlev(2)) Then

                    Glb_cdKey = cdUser
                    IsCombo = True
                    RegistrySettingsCombo2017 = True
                    Exit Function
                End If
            End If

            RegistrySettingsCombo2017 = False


            Exit Function


        Catch ex As Exception
            ' The error entry is tagged 2017 so it can be told apart from the 2018 check's errors.
            CreateLog(ex.Message, "Startup", "RegistrySettingsCombo2017-error")
            RegistrySettingsCombo2017 = False
        End Try

    End Function

End Module
