' Two near-identical license checks, RegistrySettingsCombo2022 and RegistrySettingsCombo2019, each
' read a three-line settings file from the MySQL Server 5.0 Settings folder on the drive held in
' GlobalMySqlDrivepath and decide whether its key lines match this machine's registration number.
' Each splits the first and third lines on dashes and scrambles three six-character slices of the
' registration number and the first line's groups. It then combines them through
' generatingKey6Combo_2018 and compares the results with the third line's groups. The two differ
' in the file name they read and in how their range tables group the first line's six-digit
' prefix. Both resolve GlobalMySqlDrivepath and NoofClient before use, may set Glb_strRegNo and
' Glb_RegistrationID, and on a match set Glb_cdKey and IsCombo.
Imports System.IO
Imports Scripting

Partial Module Module1



    ''' <summary>
    ''' Returns True only when all three derived check groups equal the first three dash-separated
    ''' groups of the third line of regGQSettingsTTTT.ini; every early exit, non-match and caught
    ''' exception leaves the result False.
    ''' </summary>
    Private Function RegistrySettingsCombo2022() As Boolean
        Try

            ' The result is set False first so the bare Exit Function paths below return False.
            RegistrySettingsCombo2022 = False
            Dim fsoTemp As Scripting.FileSystemObject
            fsoTemp = New Scripting.FileSystemObject
            ' The drive letter is looked up once and cached in GlobalMySqlDrivepath; both path
            ' strings append ":\Program Files..." to it, so it is expected to hold just a letter
            ' such as C.
            If Len(GlobalMySqlDrivepath) = 0 Then

                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If
            Dim dir1 As String
            Dim Path1 As String
            dir1 = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Path1 = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsTTTT.ini"
            ' The Settings folder is created when absent, yet the function still returns False at
            ' once when the settings file itself is missing.
            If fsoTemp.FolderExists(dir1) = False Then
                fsoTemp.CreateFolder(dir1)
            End If


            Dim vArrayData As String
            Dim vArrayDataold As String
            Dim vArrayDataold10 As String
            ' Lines are read by position: the first holds the key whose groups are scrambled, the
            ' second is split but takes no part in the comparison, and the third holds the groups
            ' the computed values must match.
            If fsoTemp.FileExists(Path1) Then

                Dim settingsReader As Scripting.TextStream
                settingsReader = fsoTemp.OpenTextFile(Path1, IOMode.ForReading)
                vArrayData = settingsReader.ReadLine
                vArrayDataold = settingsReader.ReadLine
                vArrayDataold10 = settingsReader.ReadLine
                settingsReader.Close()
            Else
                Exit Function

            End If
            ' NoofClient comes from getUserNoFromFile, or from getUserNoFromFileForCombo when the
            ' first returns 0; it must end up positive for any comparison to run, and it feeds the
            ' third group's scramble.
            NoofClient = getUserNoFromFile()
            If NoofClient = 0 Then
                NoofClient = getUserNoFromFileForCombo()

            End If
            CreateLog(GlobalMySqlDrivepath + CStr(NoofClient), "Module1", "RegistrySettingsCombo2018")
            Dim vArray As String
            Dim vArray1 As String
            Dim vArray2 As String
            Dim vArray3 As String
            Dim Glb_Registration_ID As Object
            Dim Cd_key_first_new As Object


            ' vArray starts from the global registration number; the branch below decides whether
            ' it is fetched from an installed assembly or replaced.
            vArray = Glb_strRegNo
            vArray1 = String.Empty
            vArray2 = String.Empty
            vArray3 = String.Empty
            ' A key line or third line that is blank or exactly "---" after trimming ends the
            ' check with False before any splitting.
            If Trim(vArrayDataold10) = "" Or Trim(vArrayData) = "" Or Trim(vArrayDataold10) = "---" Or Trim(vArrayData) = "---" Then
                RegistrySettingsCombo2022 = False

                Exit Function
            End If
            Dim neww As Object
            ' Split with a limit of 6 yields at most six parts; only indexes 0 to 2 are read, so a
            ' line with fewer than three dash-separated groups raises an index error that the
            ' outer Catch logs and turns into False.
            neww = Split(vArrayDataold, "-", 6)
            Glb_Registration_ID = Split(vArrayDataold10, "-", 6)
            Cd_key_first_new = Split(vArrayData, "-", 6)
            Try
                ' With no registration number set, the hash comes from ExtExpress.BasicAuth if
                ' FExpress.dll sits in the startup folder, else from Express.BasicAuth if
                ' ExpressDisk.dll does; in any other case, including a number already set, vArray
                ' becomes makeString19Charlong(""). A failing getHashType is swallowed, so vArray
                ' keeps its blank value and is still copied to Glb_strRegNo.
                If vArray.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\FExpress.dll") Then
                    Try
                        vArray = New ExtExpress.BasicAuth(New String() {"YOUR_AUTH_KEY"}).getHashType()
                        Glb_RegistrationID = vArray
                    Catch ex As Exception
                    End Try

                    Glb_strRegNo = vArray
                ElseIf vArray.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\ExpressDisk.dll") Then
                    Try
                        vArray = New Express.BasicAuth(New String() {"YOUR_AUTH_KEY"}).getHashType()
                        Glb_RegistrationID = vArray
                    Catch ex As Exception
                    End Try

                    Glb_strRegNo = vArray
                Else
                    vArray = makeString19Charlong("")
                    Glb_strRegNo = vArray
                End If
            Catch ex As Exception
            End Try

            ' Short values go through makeString19Charlong so the three Mid slices below each draw
            ' from a 19-character source.
            If vArray.Trim.Length < 19 Then
                vArray = makeString19Charlong(vArray)
            End If

            Dim vRegNo1 As String
            Dim vRegNo2 As String
            Dim vRegNo3 As String
            ' Mid is 1-based: the slices are characters 1 to 6, 7 to 12 and 13 to 18, so a 19th
            ' character never takes part in the check.
            vRegNo1 = Mid(vArray, 1, 6)
            vRegNo2 = Mid(vArray, 7, 6)
            vRegNo3 = Mid(vArray, 13, 6)


            ' All three slices are scrambled with the same arguments 7 and 0, while the key-side
            ' groups below use range-dependent arguments.
            vRegNo1 = getScramblekey_2018(vRegNo1, 7, 0)
            vRegNo2 = getScramblekey_2018(vRegNo2, 7, 0)
            vRegNo3 = getScramblekey_2018(vRegNo3, 7, 0)

            ' A zero or negative client count skips the comparison and falls through to the False
            ' result after the block.
            If NoofClient <> 0 Then
                If NoofClient > 0 Then
                    ' Val of the first line's first six characters picks the scramble routine and
                    ' arguments; Substring throws if that line is shorter than six characters,
                    ' which the outer Catch reports as False. For example a key starting "881950-"
                    ' gives 881950, which lands in the 881900 to 883400 branch and uses
                    ' getScramblekey_2018 with 9/5791, 7/412 and NoofClient/32. ElseIf takes the
                    ' first range that matches, so branch order decides the arguments, and a
                    ' prefix in no range leaves vArray1 to vArray3 empty.
                    If Val(vArrayData.Substring(0, 6)) >= 891901 And Val(vArrayData.Substring(0, 6)) < 900000 Then
                        ' Key group 0 pairs with the first registration slice through vArray2,
                        ' group 1 with the second through vArray1, and group 2, scrambled with the
                        ' client count, with the third through vArray3.
                        vArray2 = getScramblekey_2018(Cd_key_first_new(0), 9, 5791)
                        vArray1 = getScramblekey_2018(Cd_key_first_new(1), 7, 412)
                        vArray3 = getScramblekey_2018(Cd_key_first_new(2), NoofClient, 32)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 887960 And Val(vArrayData.Substring(0, 6)) < 891901 Then
                        vArray2 = getScramblekey_2018(Cd_key_first_new(0), 9, 5791)
                        vArray1 = getScramblekey_2018(Cd_key_first_new(1), 7, 412)
                        vArray3 = getScramblekey_2018(Cd_key_first_new(2), NoofClient, 32)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 881900 And Val(vArrayData.Substring(0, 6)) < 883400 Then
                        vArray2 = getScramblekey_2018(Cd_key_first_new(0), 9, 5791)
                        vArray1 = getScramblekey_2018(Cd_key_first_new(1), 7, 412)
                        vArray3 = getScramblekey_2018(Cd_key_first_new(2), NoofClient, 32)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 880800 And Val(vArrayData.Substring(0, 6)) < 881900 Then
                        ' This and the later branches use getScramblekeyNew6, each with its own
                        ' argument pairs, in place of getScramblekey_2018.
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 3, 8561)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 9, 592)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 75)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 879900 And Val(vArrayData.Substring(0, 6)) < 880800 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 8, 4983)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 6, 738)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 84)

                    ElseIf Val(vArrayData.Substring(0, 6)) >= 884800 And Val(vArrayData.Substring(0, 6)) < 887000 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 7, 9716)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 6, 884)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 73)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 887800 And Val(vArrayData.Substring(0, 6)) < 890000 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 5, 8365)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 9, 857)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 65)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 832000 And Val(vArrayData.Substring(0, 6)) < 854999 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 4, 6589)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 6, 555)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 5)
                    End If
                    Dim vcheckCdkey9 As String
                    Dim vcheckCdkey5 As String
                    Dim vcheckCdkey6 As String

                    ' Each check group combines a scrambled registration slice with the matching
                    ' scrambled key group; these are the values compared against the third line.
                    vcheckCdkey9 = generatingKey6Combo_2018(vRegNo1, vArray2)
                    vcheckCdkey5 = generatingKey6Combo_2018(vRegNo2, vArray1)
                    vcheckCdkey6 = generatingKey6Combo_2018(vRegNo3, vArray3)

                    ' Null results become empty strings so the trimmed comparison below treats
                    ' them as blanks.
                    If vcheckCdkey9 Is Nothing Then vcheckCdkey9 = ""
                    If vcheckCdkey5 Is Nothing Then vcheckCdkey5 = ""
                    If vcheckCdkey6 Is Nothing Then vcheckCdkey6 = ""
                    ' All three pairs must match after trimming; the "" & prefix turns each split
                    ' element into a string before Trim.
                    If Trim(vcheckCdkey9) = Trim("" & Glb_Registration_ID(0)) And Trim(vcheckCdkey5) = Trim("" & Glb_Registration_ID(1)) And Trim(vcheckCdkey6) = Trim("" & Glb_Registration_ID(2)) Then

                        If Cd_key_first_new(0) = "876888" Then

                        End If
                        ' On a match the whole first line is kept as Glb_cdKey and IsCombo is set,
                        ' so later code can read which key passed.
                        Glb_cdKey = vArrayData
                        IsCombo = True
                        RegistrySettingsCombo2022 = True

                        Exit Function

                    End If
                End If
            End If
            RegistrySettingsCombo2022 = False
        Catch ex As Exception
            ' Any exception, whether from file access, splitting, Substring or the scramble calls,
            ' is logged and yields False.
            CreateLog(ex.Message, "Startup", "RegistrySettingsCombo2018-error")
            RegistrySettingsCombo2022 = False
        End Try
    End Function
    ''' <summary>
    ''' Same check as RegistrySettingsCombo2022 but against regGQSettingsNTBM.ini; it returns True
    ''' only when all three computed groups match the third line's groups.
    ''' </summary>
    Private Function RegistrySettingsCombo2019() As Boolean
        Try

            RegistrySettingsCombo2019 = False
            Dim fsoTemp As Scripting.FileSystemObject
            fsoTemp = New Scripting.FileSystemObject
            If Len(GlobalMySqlDrivepath) = 0 Then

                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If
            Dim dir1 As String
            Dim Path1 As String
            dir1 = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Path1 = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsNTBM.ini"
            If fsoTemp.FolderExists(dir1) = False Then
                fsoTemp.CreateFolder(dir1)
            End If


            Dim vArrayData As String
            Dim vArrayDataold As String
            Dim vArrayDataold10 As String
            ' A missing file returns False immediately, after the Settings folder has been created
            ' if needed.
            If fsoTemp.FileExists(Path1) Then

                Dim settingsReader As Scripting.TextStream
                settingsReader = fsoTemp.OpenTextFile(Path1, IOMode.ForReading)
                vArrayData = settingsReader.ReadLine
                vArrayDataold = settingsReader.ReadLine
                vArrayDataold10 = settingsReader.ReadLine
                settingsReader.Close()
            Else
                Exit Function

            End If
            ' The client count is resolved the same way as in the 2022 check and must be positive
            ' for the comparison to run.
            NoofClient = getUserNoFromFile()
            If NoofClient = 0 Then
                NoofClient = getUserNoFromFileForCombo()

            End If
            CreateLog(GlobalMySqlDrivepath + CStr(NoofClient), "Module1", "RegistrySettingsCombo2018")
            Dim vArray As String
            Dim vArray1 As String
            Dim vArray2 As String
            Dim vArray3 As String
            Dim Glb_Registration_ID As Object
            Dim Cd_key_first_new As Object


            vArray = Glb_strRegNo
            vArray1 = String.Empty
            vArray2 = String.Empty
            vArray3 = String.Empty
            If Trim(vArrayDataold10) = "" Or Trim(vArrayData) = "" Or Trim(vArrayDataold10) = "---" Or Trim(vArrayData) = "---" Then
                RegistrySettingsCombo2019 = False

                Exit Function
            End If
            Dim neww As Object
            neww = Split(vArrayDataold, "-", 6)
            Glb_Registration_ID = Split(vArrayDataold10, "-", 6)
            Cd_key_first_new = Split(vArrayData, "-", 6)
            Try
                ' The registration number is sourced, and padded further down, by the same
                ' branches as in the 2022 check, so both checks slice an identical value.
                If vArray.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\FExpress.dll") Then
                    Try
                        vArray = New ExtExpress.BasicAuth(New String() {"YOUR_AUTH_KEY"}).getHashType()
                        Glb_RegistrationID = vArray
                    Catch ex As Exception
                    End Try

                    Glb_strRegNo = vArray
                ElseIf vArray.Trim.Length = 0 AndAlso File.Exists(Application.StartupPath & "\ExpressDisk.dll") Then
                    Try
                        vArray = New Express.BasicAuth(New String() {"YOUR_AUTH_KEY"}).getHashType()
                        Glb_RegistrationID = vArray
                    Catch ex As Exception
                    End Try

                    Glb_strRegNo = vArray
                Else
                    vArray = makeString19Charlong("")
                    Glb_strRegNo = vArray
                End If
            Catch ex As Exception
            End Try

            If vArray.Trim.Length < 19 Then
                vArray = makeString19Charlong(vArray)
            End If

            Dim vRegNo1 As String
            Dim vRegNo2 As String
            Dim vRegNo3 As String
            vRegNo1 = Mid(vArray, 1, 6)
            vRegNo2 = Mid(vArray, 7, 6)
            vRegNo3 = Mid(vArray, 13, 6)


            vRegNo1 = getScramblekey_2018(vRegNo1, 7, 0)
            vRegNo2 = getScramblekey_2018(vRegNo2, 7, 0)
            vRegNo3 = getScramblekey_2018(vRegNo3, 7, 0)

            If NoofClient <> 0 Then
                If NoofClient > 0 Then
                    ' Unlike the 2022 table, one branch covers 887960 up to 899999 with the same
                    ' getScramblekey_2018 arguments the two 2022 branches over that span use, so
                    ' for example a prefix of 889000 scrambles with 9/5791, 7/412 and
                    ' NoofClient/32 in both checks.
                    If Val(vArrayData.Substring(0, 6)) >= 887960 And Val(vArrayData.Substring(0, 6)) < 900000 Then
                        vArray2 = getScramblekey_2018(Cd_key_first_new(0), 9, 5791)
                        vArray1 = getScramblekey_2018(Cd_key_first_new(1), 7, 412)
                        vArray3 = getScramblekey_2018(Cd_key_first_new(2), NoofClient, 32)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 881900 And Val(vArrayData.Substring(0, 6)) < 883400 Then
                        vArray2 = getScramblekey_2018(Cd_key_first_new(0), 9, 5791)
                        vArray1 = getScramblekey_2018(Cd_key_first_new(1), 7, 412)
                        vArray3 = getScramblekey_2018(Cd_key_first_new(2), NoofClient, 32)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 880800 And Val(vArrayData.Substring(0, 6)) < 881900 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 3, 8561)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 9, 592)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 75)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 879900 And Val(vArrayData.Substring(0, 6)) < 880800 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 8, 4983)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 6, 738)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 84)

                    ElseIf Val(vArrayData.Substring(0, 6)) >= 884800 And Val(vArrayData.Substring(0, 6)) < 887000 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 7, 9716)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 6, 884)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 73)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 887800 And Val(vArrayData.Substring(0, 6)) < 890000 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 5, 8365)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 9, 857)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 65)
                    ElseIf Val(vArrayData.Substring(0, 6)) >= 832000 And Val(vArrayData.Substring(0, 6)) < 854999 Then
                        vArray2 = getScramblekeyNew6(Cd_key_first_new(0), 4, 6589)
                        vArray1 = getScramblekeyNew6(Cd_key_first_new(1), 6, 555)
                        vArray3 = getScramblekeyNew6(Cd_key_first_new(2), NoofClient, 5)
                    End If
                    Dim vcheckCdkey9 As String
                    Dim vcheckCdkey5 As String
                    Dim vcheckCdkey6 As String

                    vcheckCdkey9 = generatingKey6Combo_2018(vRegNo1, vArray2)
                    vcheckCdkey5 = generatingKey6Combo_2018(vRegNo2, vArray1)
                    vcheckCdkey6 = generatingKey6Combo_2018(vRegNo3, vArray3)

                    If vcheckCdkey9 Is Nothing Then vcheckCdkey9 = ""
                    If vcheckCdkey5 Is Nothing Then vcheckCdkey5 = ""
                    If vcheckCdkey6 Is Nothing Then vcheckCdkey6 = ""
                    ' Success again requires all three trimmed pairs to be equal.
                    If Trim(vcheckCdkey9) = Trim("" & Glb_Registration_ID(0)) And Trim(vcheckCdkey5) = Trim("" & Glb_Registration_ID(1)) And Trim(vcheckCdkey6) = Trim("" & Glb_Registration_ID(2)) Then

                        If Cd_key_first_new(0) = "876888" Then

                        End If
                        ' A match stores the first line as Glb_cdKey and sets IsCombo before
                        ' returning True.
                        Glb_cdKey = vArrayData
                        IsCombo = True
                        RegistrySettingsCombo2019 = True

                        Exit Function

                    End If
                End If
            End If
            RegistrySettingsCombo2019 = False
        Catch ex As Exception
            ' Errors are logged under the same labels as the 2022 check and give False.
            CreateLog(ex.Message, "Startup", "RegistrySettingsCombo2018-error")
            RegistrySettingsCombo2019 = False
        End Try
    End Function

End Module
