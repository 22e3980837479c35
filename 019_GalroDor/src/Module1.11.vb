Imports System.IO

Partial Module Module1

    ' The key helpers below are the same as 007_DALC's mdl_Functions, which is a Friend module
    ' there; the server keeps its own copy beside getScramblekeyNew6 and the other key helpers.
    Public Function getFirstGeneratedKey_2018(ByVal str1 As String, ByVal STR2 As String, Optional ByVal i As Int16 = 0) As String
        Dim strFirstGenertedKey As String
        Try
            Dim strKey As String = str1 & "-" & STR2
            CreateLog(strKey, "Startup", "getFirstGeneratedKey_2018")
            If Not (IsNumeric(str1)) And Not (IsNumeric(STR2)) Then
                strFirstGenertedKey = Chr(Asc(str1) + Asc(STR2) - 65)
            ElseIf (IsNumeric(str1)) And (IsNumeric(STR2)) Then
                strFirstGenertedKey = Val(str1) + Val(STR2)
                Do While Trim(Len(strFirstGenertedKey)) > 1
                    strFirstGenertedKey = Val(Mid(strFirstGenertedKey, 1, 1)) + Val(Mid(strFirstGenertedKey, 2, 1))
                Loop
            ElseIf (IsNumeric(str1)) And Not (IsNumeric(STR2)) Then
                strFirstGenertedKey = getScramblekey_2018(STR2, 13, 4)
            ElseIf Not (IsNumeric(str1)) And (IsNumeric(STR2)) Then
                strFirstGenertedKey = Int(Val(STR2) * Asc(str1) / 90)
            End If
            If i = 1 Or i = 6 Then
                If IsNumeric(strFirstGenertedKey) Then
                    getFirstGeneratedKey_2018 = Chr(69 + Val(strFirstGenertedKey))
                Else
                    getFirstGeneratedKey_2018 = strFirstGenertedKey
                End If
            Else
                getFirstGeneratedKey_2018 = strFirstGenertedKey
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getFirstGeneratedKey_2018-error")
        End Try
    End Function
    Public Function generatingKey(ByVal str1 As String, ByVal STR2 As String) As String
        Try
            Dim i As Int16
            Dim s As String = ""
            For i = 0 To Len(STR2) - 1
                s = s & getNumberToAlpha(Mid(STR2, i + 1, 1))
            Next i
            Dim s1, s2, s3, s4, s5, s6 As Object
            If Len(str1) >= 6 And Len(STR2) >= 6 Then
                s1 = getFirstGeneratedKey6Digit(Mid(str1, 1, 1), Mid(STR2, 6, 1), 1)
                s2 = getFirstGeneratedKey6Digit(Mid(str1, 2, 1), Mid(STR2, 5, 1), 2)
                s3 = getFirstGeneratedKey6Digit(Mid(str1, 3, 1), Mid(STR2, 4, 1), 3)
                s4 = getFirstGeneratedKey6Digit(Mid(str1, 4, 1), Mid(STR2, 3, 1), 4)
                s5 = getFirstGeneratedKey6Digit(Mid(str1, 5, 1), Mid(STR2, 2, 1), 5)
                s6 = getFirstGeneratedKey6Digit(Mid(str1, 6, 1), Mid(STR2, 1, 1), 6)
                generatingKey = s1 & s2 & s3 & s4 & s5 & s6
            Else
                s1 = getFirstGeneratedKey(Mid(str1, 1, 1), Mid(STR2, 5, 1), 1)
                s2 = getFirstGeneratedKey(Mid(str1, 2, 1), Mid(STR2, 4, 1), 2)
                s3 = getFirstGeneratedKey(Mid(str1, 3, 1), Mid(STR2, 3, 1), 3)
                s4 = getFirstGeneratedKey(Mid(str1, 4, 1), Mid(STR2, 2, 1), 4)
                s5 = getFirstGeneratedKey(Mid(str1, 5, 1), Mid(STR2, 1, 1), 5)
                generatingKey = s1 & s2 & s3 & s4 & s5
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getNumberToAlpha-error")
        End Try
    End Function


    Public Function getFirstGeneratedKey(ByVal str1 As String, ByVal STR2 As String, Optional ByVal i As Int16 = 0) As String
        Dim strFirstGenertedKey As String
        Dim temp1 As String
        Try
            If Not (IsNumeric(str1)) And Not (IsNumeric(STR2)) Then
                strFirstGenertedKey = Chr(Asc(str1) + Asc(STR2) - 65)
            ElseIf (IsNumeric(str1)) And (IsNumeric(STR2)) Then
                strFirstGenertedKey = Val(str1) + Val(STR2)
                If Trim(Len(strFirstGenertedKey)) = 2 Then
                    strFirstGenertedKey = Val(Mid(temp1, 1, 1)) + Val(Mid(temp1, 2, 1))
                End If
            ElseIf (IsNumeric(str1)) And Not (IsNumeric(STR2)) Then
                strFirstGenertedKey = getScramblekey(STR2, 4)
            ElseIf Not (IsNumeric(str1)) And (IsNumeric(STR2)) Then
                strFirstGenertedKey = Int(Val(STR2) * Asc(str1) / 90)
            End If
            If i = 1 Or i = 5 Then
                If IsNumeric(strFirstGenertedKey) Then
                    getFirstGeneratedKey = Chr(69 + Val(strFirstGenertedKey))
                Else
                    getFirstGeneratedKey = strFirstGenertedKey
                End If
            Else
                getFirstGeneratedKey = strFirstGenertedKey
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getFirstGeneratedKey-error")
        End Try
    End Function
    Public Function getScramblekey(ByVal strKeyvalue As String, ByVal keyno As Int16) As String
        Dim i As Int16
        Dim strScramblekey As String
        Try
            For i = 1 To Len(strKeyvalue)
                If Not (IsNumeric(Mid(strKeyvalue, i, 1))) Then
                    strScramblekey = strScramblekey & getNextChar(Asc(Mid(strKeyvalue, i, 1)) + keyno)
                Else
                    strScramblekey = strScramblekey & getNextNumber(Asc(Mid(strKeyvalue, i, 1)) + keyno)
                End If
            Next i
            getScramblekey = strScramblekey
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getScramblekey-error")
        End Try
    End Function
    Public Function getNextChar(ByVal strValue1 As String) As String
        Try
            Select Case UCase(Trim(strValue1))
                Case "65"
                    getNextChar = "A"
                Case "66"
                    getNextChar = "B"
                Case "67"
                    getNextChar = "C"
                Case "68"
                    getNextChar = "D"
                Case "69"
                    getNextChar = "E"
                Case "70"
                    getNextChar = "F"
                Case "71"
                    getNextChar = "G"
                Case "72"
                    getNextChar = "H"
                Case "73"
                    getNextChar = "I"
                Case "74"
                    getNextChar = "J"
                Case "75"
                    getNextChar = "K"
                Case "76"
                    getNextChar = "L"
                Case "77"
                    getNextChar = "M"
                Case "78"
                    getNextChar = "N"
                Case "79"
                    getNextChar = "O"
                Case "80"
                    getNextChar = "P"
                Case "81"
                    getNextChar = "Q"
                Case "82"
                    getNextChar = "R"
                Case "83"
                    getNextChar = "S"
                Case "84"
                    getNextChar = "T"
                Case "85"
                    getNextChar = "U"
                Case "86"
                    getNextChar = "V"
                Case "87"
                    getNextChar = "W"
                Case "88"
                    getNextChar = "X"
                Case "89"
                    getNextChar = "Y"
                Case "90"
                    getNextChar = "Z"
                Case "91"
                    getNextChar = "A"
                Case "92"
                    getNextChar = "B"
                Case "93"
                    getNextChar = "C"
                Case "94"
                    getNextChar = "D"
                Case "95"
                    getNextChar = "E"
                Case "96"
                    getNextChar = "F"
                Case "97"
                    getNextChar = "G"
            End Select
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getNumberToAlpha-error")
        End Try
    End Function
    Public Function getNumberToAlpha(ByVal str_Renamed As String) As String
        Try
            Select Case UCase(str_Renamed)
                Case "0"
                    getNumberToAlpha = "S"
                Case "1"
                    getNumberToAlpha = "A"
                Case "2"
                    getNumberToAlpha = "L"
                Case "3"
                    getNumberToAlpha = "A"
                Case "4"
                    getNumberToAlpha = "R"
                Case "5"
                    getNumberToAlpha = "Y"
                Case "6"
                    getNumberToAlpha = "Q"
                Case "7"
                    getNumberToAlpha = "A"
                Case "8"
                    getNumberToAlpha = "R"
                Case "9"
                    getNumberToAlpha = "T"
            End Select
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getNumberToAlpha-error")
        End Try
    End Function
    Private Function getFirstGeneratedKey6Digit(ByVal str1 As String, ByVal str2 As String, Optional ByVal i As Integer = 0) As String
        Try
            Dim strFirstGenertedKey As String = ""
            Dim temp As String = ""
            If Not (IsNumeric(str1)) And Not (IsNumeric(str2)) Then
                strFirstGenertedKey = Chr(Asc(str1) + Asc(str2) - 65)
            ElseIf (IsNumeric(str1)) And (IsNumeric(str2)) Then
                strFirstGenertedKey = Val(str1) + Val(str2)
                If Trim(Len(strFirstGenertedKey)) = 2 Then
                    strFirstGenertedKey = Val(Mid(temp, 1, 1)) + Val(Mid(temp, 2, 1))
                End If
            ElseIf (IsNumeric(str1)) And Not (IsNumeric(str2)) Then
                strFirstGenertedKey = getScramblekeyNew6(str2, 13, 4)
            ElseIf Not (IsNumeric(str1)) And (IsNumeric(str2)) Then
                strFirstGenertedKey = Int(Val(str2) * Asc(str1) / 90)
            End If
            If i = 1 Or i = 6 Then
                If IsNumeric(strFirstGenertedKey) Then
                    getFirstGeneratedKey6Digit = Chr(69 + Val(strFirstGenertedKey))
                Else
                    getFirstGeneratedKey6Digit = strFirstGenertedKey
                End If
            Else
                getFirstGeneratedKey6Digit = strFirstGenertedKey
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getFirstGeneratedKey6Digit-error")
        End Try
    End Function
    Public Function generatingKey6Combo(ByVal str1 As String, ByVal STR2 As String) As String
        Try
            Dim i As Integer
            Dim s As String = ""
            For i = 0 To Len(STR2) - 1
                s = s & getNumberToAlpha(Mid(STR2, i + 1, 1))
            Next i
            Dim s1, s2, s3, s4, s5, s6 As String
            s1 = getFirstGeneratedKey(Mid(str1, 1, 1), Mid(STR2, 5, 1), 1)
            s2 = getFirstGeneratedKey(Mid(str1, 2, 1), Mid(STR2, 4, 1), 2)
            s3 = getFirstGeneratedKey(Mid(str1, 3, 1), Mid(STR2, 3, 1), 3)
            s4 = getFirstGeneratedKey(Mid(str1, 4, 1), Mid(STR2, 2, 1), 4)
            s5 = getFirstGeneratedKey(Mid(str1, 4, 1), Mid(STR2, 2, 1), 4)
            s6 = getFirstGeneratedKey(Mid(str1, 5, 1), Mid(STR2, 1, 1), 5)
            generatingKey6Combo = s1 & s2 & s3 & s4 & s5 & s6
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "generatingKey6Combo-error")
        End Try
    End Function

    ' The 2022, 2018 and 2017 server checks follow RegistrySettings2016, with the settings file and
    ' key constants that 007_DALC's DALC_Login uses for the same years.
    Private Function RegistrySettings2022() As Boolean
        Dim strActv, strPid, strUid As String
        Dim UserNumber As Integer
        Try
            Dim blRetVal As Boolean = False
            Dim fso As New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim iniFil As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsTTTT.ini"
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
                If (Not (NoofClient = 0) AndAlso NoofClient > 0) Then
                    ck4 = getScramblekeyNew6(arr1(0), 4, 6589)
                    ck5 = getScramblekeyNew6(arr1(1), 6, 555)
                    ck6 = getScramblekeyNew6(arr1(2), NoofClient, 5)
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
            CreateLog(ex.Message(), "Startup", "RegistrySettings2022-error")
            Return False
        End Try
    End Function
    Private Function RegistrySettings2018() As Boolean
        Dim strActv, strPid, strUid As String
        Dim UserNumber As Integer
        Try
            Dim blRetVal As Boolean = False
            Dim fso As New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim iniFil As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini"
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
                If (Not (NoofClient = 0) AndAlso NoofClient > 0) Then
                    ck4 = getScramblekeyNew6(arr1(0), 4, 6589)
                    ck5 = getScramblekeyNew6(arr1(1), 6, 555)
                    ck6 = getScramblekeyNew6(arr1(2), NoofClient, 5)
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
            CreateLog(ex.Message(), "Startup", "RegistrySettings2018-error")
            Return False
        End Try
    End Function
    Private Function RegistrySettings2017() As Boolean
        Dim strActv, strPid, strUid As String
        Dim UserNumber As Integer
        Try
            Dim blRetVal As Boolean = False
            Dim fso As New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim iniFil As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSEBM.ini"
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
                If (Not (NoofClient = 0) AndAlso NoofClient > 0) Then
                    ck4 = getScramblekeyNew6(arr1(0), 4, 6576)
                    ck5 = getScramblekeyNew6(arr1(1), 6, 589)
                    ck6 = getScramblekeyNew6(arr1(2), NoofClient, 5)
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
            CreateLog(ex.Message(), "Startup", "RegistrySettings2017-error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets LatestYear to the financial year that the registration library holds as activated for
    ''' this registration ID. LatestYear is left as it is when no CD key is given or nothing is held.
    ''' </summary>
    Public Sub RectifyActivatedYear(ByRef LatestYear As Integer, ByVal CDKey As String, ByVal RegID As String)
        Try
            If CDKey Is Nothing OrElse CDKey.Trim.Length = 0 Then Exit Sub
            Dim savedYear As Double
            Dim savedUsers As Integer
            Dim objDALC_GetRemoteClass As New DALC.GetRemoteClassObject
            objDALC_GetRemoteClass.ReadRegistrationInfo(savedYear, savedUsers, "M", RegID)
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
        name = "" : port = 0 : uname = "" : pwd = ""
        Try
            If File.Exists(path & "\Proxy.xml") Then
                Dim XMLDoc As New Xml.XmlDocument
                XMLDoc.Load(path & "\Proxy.xml")
                If XMLDoc.SelectSingleNode("Proxy/Name") IsNot Nothing Then name = XMLDoc.SelectSingleNode("Proxy/Name").InnerText
                If XMLDoc.SelectSingleNode("Proxy/Port") IsNot Nothing Then port = Val(XMLDoc.SelectSingleNode("Proxy/Port").InnerText)
                If XMLDoc.SelectSingleNode("Proxy/Uname") IsNot Nothing Then uname = XMLDoc.SelectSingleNode("Proxy/Uname").InnerText
                If XMLDoc.SelectSingleNode("Proxy/Pwd") IsNot Nothing Then pwd = XMLDoc.SelectSingleNode("Proxy/Pwd").InnerText
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Module1", "getproxySetting")
        End Try
    End Sub
End Module
