' Validates a two-part combo registration for two product years: each RegistrySettingsCombo
' function reads a three-line settings file under the MySQL Server 5.0 folder on the configured
' drive, derives three key fragments from the registration ID and the client count, and compares
' them with fragments stored in the file. Only a full match sets Glb_cdKey and IsCombo, and any
' failure yields False. The remaining helpers pad or truncate strings to fixed lengths, map
' characters through getNumber or getActualChar, and hand user, client and bank setup to
' clsDALC.Database_Setup.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports Microsoft.Win32
Imports System.IO
Imports MySql.Data.MySqlClient
Imports System.DirectoryServices
Imports Scripting
Partial Module Module1

#Region "Check for Registry and client no..."
    ''' <summary>
    ''' Returns True only when the three fragments computed from the registration ID, the client
    ''' count and the file's first line equal the fragments on the file's third line; the outer
    ''' Catch turns any exception, such as a short first line or fewer than three dash-separated
    ''' parts, into a logged False.
    ''' </summary>
    Private Function RegistrySettingsCombo2016() As Boolean
        Dim strLine1 As String
        Dim strLine2 As String
        Dim strLine3 As String
        Dim s1str1 As String
        Dim s1str2 As String
        Dim s1str3 As String

        Try
            RegistrySettingsCombo2016 = False
            Dim fssys As New FileSystemObject

            ' The drive letter is cached in GlobalMySqlDrivepath, so ReadMySqlPathDrive runs only
            ' while the cached value is still empty.
            If Len(GlobalMySqlDrivepath) = 0 Then

                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If
            Dim fsold As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim fs As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSSBM.ini"

            ' The Settings folder is created whenever it is absent, even though a missing ini file
            ' still ends the function with False.
            If fssys.FolderExists(fsold) = False Then
                fssys.CreateFolder(fsold)
            End If
            If fssys.FileExists(fs) Then
                Dim oReadFile As TextStream = fssys.OpenTextFile(fs)

                ' The file's first line is the code held in strLine3 and later stored as
                ' Glb_cdKey; its second and third lines go to strLine1 and strLine2.
                strLine3 = oReadFile.ReadLine()
                strLine1 = oReadFile.ReadLine
                strLine2 = oReadFile.ReadLine
                oReadFile.Close()
            Else
                Exit Function
            End If

            ' The client count comes from getUserNoFromFile, with getUserNoFromFileForCombo used
            ' only when that returns zero.
            NoofClient = getUserNoFromFile()
            If NoofClient = 0 Then
                NoofClient = getUserNoFromFileForCombo()
            End If
            Dim Tag1 As Object
            Dim Tag2 As Object
            Dim Tag3 As Object
            Dim sType As String = Glb_strRegNo
            ' A blank or "---" value on either the stored-code line or the stored-fragment line
            ' means no registration.
            If (Trim(strLine2) = "" Or Trim(strLine3) = "" Or Trim(strLine2) = "---" Or Trim(strLine3) = "---") Then
                RegistrySettingsCombo2016 = False
            Else
                ' Split keeps at most six parts, with the sixth holding any remaining dashes; only
                ' indexes 0 to 2 of Tag2 and Tag3 are read later.
                Tag1 = Split(strLine1, "-", 6)
                Tag2 = Split(strLine2, "-", 6)
                Tag3 = Split(strLine3, "-", 6)

                Dim s2Name1 As String
                Dim s2Name2 As String
                Dim s2Name3 As String
                Try

                    ' With Glb_strRegNo blank, the ID comes from BasicAuth in FExpress.dll, or
                    ' else ExpressDisk.dll; an exception inside either branch is swallowed and
                    ' leaves sType blank.
                    If sType.Trim().Length = 0 AndAlso System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\FExpress.dll") Then
                        Try
                            Dim arg As String() = New String() {"<BASIC_AUTH_KEY>"}
                            Dim ba As New ExtExpress.BasicAuth(arg)
                            sType = ba.getHashType()
                            Glb_RegistrationID = sType
                        Catch ex As Exception
                        End Try
                        Glb_strRegNo = sType
                    ElseIf sType.Trim().Length = 0 AndAlso System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\ExpressDisk.dll") Then
                        Try
                            Dim arg As String() = New String() {"<BASIC_AUTH_KEY>"}
                            Dim ba As New Express.BasicAuth(arg)
                            sType = ba.getHashType()
                            Glb_RegistrationID = sType
                        Catch ex As Exception
                        End Try
                        Glb_strRegNo = sType
                    Else
                        ' This branch also runs whenever Glb_strRegNo is already non-blank, so
                        ' sType becomes the sixteen padding digits and that value is written back
                        ' to Glb_strRegNo.
                        sType = makeString16Charlong("")
                        Glb_strRegNo = sType
                    End If
                Catch ex As Exception

                End Try

                ' Padding guarantees at least 16 characters, so each of the three five-character
                ' slices below is full length.
                If (sType.Trim().Length < 16) Then
                    sType = makeString16Charlong(sType)
                End If
                ' Characters 1-5, 6-10 and 11-15 are taken, so the 16th is never used; for
                ' "ABCDEFGHIJKLMNOP" the slices are "ABCDE", "FGHIJ" and "KLMNO".
                s2Name1 = Mid(sType, 1, 5)
                s2Name2 = Mid(sType, 6, 5)
                s2Name3 = Mid(sType, 11, 5)
                s2Name1 = getScramblekeyNew6(s2Name1, 7, 0)
                s2Name2 = getScramblekeyNew6(s2Name2, 7, 0)
                s2Name3 = getScramblekeyNew6(s2Name3, 7, 0)


                ' The fragments are checked only for a positive client count; zero or a negative
                ' count falls through to False.
                If NoofClient <> 0 AndAlso NoofClient > 0 Then
                    ' The first six characters of the stored code, read by Val, pick the scramble
                    ' constants; for example "880123" gives 880123, which lies in [879900, 884000)
                    ' and selects the first set, and NoofClient always feeds the third fragment.
                    If (Val(strLine3.Substring(0, 6)) >= 879900 And Val(strLine3.Substring(0, 6)) < 884000) Then
                        s1str1 = getScramblekeyNew6(Tag3(0), 8, 4983)
                        s1str2 = getScramblekeyNew6(Tag3(1), 6, 738)
                        s1str3 = getScramblekeyNew6(Tag3(2), NoofClient, 84)
                    ElseIf (Val(strLine3.Substring(0, 6)) >= 884800 And Val(strLine3.Substring(0, 6)) < 887000) Then
                        s1str1 = getScramblekeyNew6(Tag3(0), 7, 9716)
                        s1str2 = getScramblekeyNew6(Tag3(1), 6, 884)
                        s1str3 = getScramblekeyNew6(Tag3(2), NoofClient, 73)
                    ElseIf (Val(strLine3.Substring(0, 6)) >= 887800 And Val(strLine3.Substring(0, 6)) < 890000) Then
                        s1str1 = getScramblekeyNew6(Tag3(0), 5, 8365)
                        s1str2 = getScramblekeyNew6(Tag3(1), 9, 857)
                        s1str3 = getScramblekeyNew6(Tag3(2), NoofClient, 65)
                    End If

                    ' Each ID slice is paired with the matching code part, so ID characters 1-5 go
                    ' with Tag3(0), 6-10 with Tag3(1) and 11-15 with Tag3(2).
                    Dim cl1 As String = generatingKey6Combo(s2Name1, s1str1)
                    Dim cl2 As String = generatingKey6Combo(s2Name2, s1str2)
                    Dim cl3 As String = generatingKey6Combo(s2Name3, s1str3)
                    ' Only cl1 is defaulted here; cl2 and cl3 are joined to "" in the comparison
                    ' below, so a Nothing result also compares as an empty string.
                    If cl1 Is Nothing Then
                        cl1 = ""
                    End If
                    ' All three trimmed fragments must equal the first three dash-separated parts
                    ' of the file's third line; on a match the code is published in Glb_cdKey and
                    ' the combo flag is raised before returning.
                    If Trim(cl1) = Trim("" & Tag2(0)) And Trim(cl2 & "") = Trim("" & Tag2(1)) And Trim(cl3 & "") = Trim("" & Tag2(2)) Then
                        Glb_cdKey = strLine3
                        IsCombo = True
                        RegistrySettingsCombo2016 = True
                        Exit Function
                    End If
                End If
                RegistrySettingsCombo2016 = False
            End If
        Catch ex As Exception
            ' Any exception is logged under this function's name and treated as unregistered.
            CreateLog(ex.Message, "Startup", "RegistrySettingsCombo2016-error")
            RegistrySettingsCombo2016 = False
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as RegistrySettingsCombo2016 but reads regGQSettingsFSBM.ini and uses
    ''' its own band limits and scramble constants, so both functions have to change together when
    ''' the algorithm changes.
    ''' </summary>
    Private Function RegistrySettingsCombo2015() As Boolean
        Dim strLine1 As String
        Dim strLine2 As String
        Dim strLine3 As String
        Dim s1str1 As String
        Dim s1str2 As String
        Dim s1str3 As String

        Try
            RegistrySettingsCombo2015 = False
            Dim fssys As New FileSystemObject

            If Len(GlobalMySqlDrivepath) = 0 Then

                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If
            Dim fsold As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim fs As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsFSBM.ini"

            If fssys.FolderExists(fsold) = False Then
                fssys.CreateFolder(fsold)
            End If
            If fssys.FileExists(fs) Then
                Dim oReadFile As TextStream = fssys.OpenTextFile(fs)

                strLine3 = oReadFile.ReadLine()
                strLine1 = oReadFile.ReadLine
                strLine2 = oReadFile.ReadLine
                oReadFile.Close()
            Else
                Exit Function
            End If

            NoofClient = getUserNoFromFile()
            If NoofClient = 0 Then
                NoofClient = getUserNoFromFileForCombo()
            End If
            Dim Tag1 As Object
            Dim Tag2 As Object
            Dim Tag3 As Object
            Dim sType As String = Glb_strRegNo
            If (Trim(strLine2) = "" Or Trim(strLine3) = "" Or Trim(strLine2) = "---" Or Trim(strLine3) = "---") Then
                RegistrySettingsCombo2015 = False
            Else
                Tag1 = Split(strLine1, "-", 6)
                Tag2 = Split(strLine2, "-", 6)
                Tag3 = Split(strLine3, "-", 6)

                Dim s2Name1 As String
                Dim s2Name2 As String
                Dim s2Name3 As String

                Try

                    If sType.Trim().Length = 0 AndAlso System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\FExpress.dll") Then
                        Try
                            Dim arg As String() = New String() {"<BASIC_AUTH_KEY>"}
                            Dim ba As New ExtExpress.BasicAuth(arg)
                            sType = ba.getHashType()
                            Glb_RegistrationID = sType
                        Catch ex As Exception
                        End Try
                        Glb_strRegNo = sType
                    ElseIf sType.Trim().Length = 0 AndAlso System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\ExpressDisk.dll") Then
                        Try
                            Dim arg As String() = New String() {"<BASIC_AUTH_KEY>"}
                            Dim ba As New Express.BasicAuth(arg)
                            sType = ba.getHashType()
                            Glb_RegistrationID = sType
                        Catch ex As Exception
                        End Try
                        Glb_strRegNo = sType
                    Else
                        sType = makeString16Charlong("")
                        Glb_strRegNo = sType
                    End If
                Catch ex As Exception

                End Try


                If (sType.Trim().Length < 16) Then
                    sType = makeString16Charlong(sType)
                End If
                s2Name1 = Mid(sType, 1, 5)
                s2Name2 = Mid(sType, 6, 5)
                s2Name3 = Mid(sType, 11, 5)
                s2Name1 = getScramblekeyNew6(s2Name1, 7, 0)
                s2Name2 = getScramblekeyNew6(s2Name2, 7, 0)
                s2Name3 = getScramblekeyNew6(s2Name3, 7, 0)


                If NoofClient <> 0 AndAlso NoofClient > 0 Then
                    ' Bands here start at 879250, 884200 and 887300; a prefix such as 884500 picks
                    ' the second set, (5, 6543), (7, 279) and (NoofClient, 44).
                    If (Val(strLine3.Substring(0, 6)) >= 879250 And Val(strLine3.Substring(0, 6)) < 884000) Then
                        s1str1 = getScramblekeyNew6(Tag3(0), 6, 2389)
                        s1str2 = getScramblekeyNew6(Tag3(1), 1, 359)
                        s1str3 = getScramblekeyNew6(Tag3(2), NoofClient, 25)
                    ElseIf (Val(strLine3.Substring(0, 6)) >= 884200 And Val(strLine3.Substring(0, 6)) < 887000) Then
                        s1str1 = getScramblekeyNew6(Tag3(0), 5, 6543)
                        s1str2 = getScramblekeyNew6(Tag3(1), 7, 279)
                        s1str3 = getScramblekeyNew6(Tag3(2), NoofClient, 44)
                    ElseIf (Val(strLine3.Substring(0, 6)) >= 887300 And Val(strLine3.Substring(0, 6)) < 890000) Then
                        s1str1 = getScramblekeyNew6(Tag3(0), 8, 6582)
                        s1str2 = getScramblekeyNew6(Tag3(1), 7, 368)
                        s1str3 = getScramblekeyNew6(Tag3(2), NoofClient, 37)
                    End If

                    Dim cl1 As String = generatingKey6Combo(s2Name1, s1str1)
                    Dim cl2 As String = generatingKey6Combo(s2Name2, s1str2)
                    Dim cl3 As String = generatingKey6Combo(s2Name3, s1str3)
                    If cl1 Is Nothing Then
                        cl1 = ""
                    End If
                    If Trim(cl1) = Trim("" & Tag2(0)) And Trim(cl2 & "") = Trim("" & Tag2(1)) And Trim(cl3 & "") = Trim("" & Tag2(2)) Then
                        Glb_cdKey = strLine3
                        IsCombo = True
                        RegistrySettingsCombo2015 = True
                        Exit Function
                    End If
                End If
                RegistrySettingsCombo2015 = False
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "RegistrySettingsCombo2015-error")
            RegistrySettingsCombo2015 = False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Sets the user count only when CheckTDSMain finds the TDS database on the given server; CInt
    ''' rounds the Double to an integer first, with halves going to the even number, so 2.5 becomes
    ''' 2, and errors are logged, not rethrown.
    ''' </summary>
    Private Function CreateNoOFUserForCombo(NoOFUser As Double, ByVal ServerName As String) As Boolean
        Try

            Dim ClsDB2 As New clsDALC.Database_Setup
            If ClsDB2.CheckTDSMain(DatabaseNameTDS, "", ServerName) = True Then
                If ClsDB2.CreateNumberOfUsers(CInt(NoOFUser), DatabaseNameTDS) = True Then
                    CreateLog("Updated Active user list", "Registration", "OKButton")
                Else
                    CreateLog("Error in updating Active user list", "Registration", "OKButton")
                End If
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "CreateNoOFUserForCombo-error")
        End Try
    End Function

    ''' <summary>
    ''' Returns the result of SetCleints on a new Database_Setup for the named database.
    ''' </summary>
    Private Function SetClient(databasename As String) As Boolean
        Dim ClsDbs As New clsDALC.Database_Setup
        Return ClsDbs.SetCleints(databasename)
    End Function
    ''' <summary>
    ''' Passes the financial year and database name to Database_Setup.MakeEntryInBankData.
    ''' </summary>
    Public Function MakeEntryInBankData(ByVal fyear As Integer, ByVal databasename As String) As Boolean

        Dim ClsDbs As New clsDALC.Database_Setup
        ClsDbs.MakeEntryInBankData(fyear, databasename)
    End Function
    ''' <summary>
    ''' Pads or truncates the input to 16 characters, then maps the characters through getNumber; an
    ''' exception is logged and the partly mapped string is returned.
    ''' </summary>
    Public Function fnTextToNumberForCombo(ByVal strText As String) As String
        Try

            Dim Cnt As Short
            Dim Ln As Short
            Dim ValCode As String
            strText = makeString16Charlong(strText)
            Ln = Len(strText)
            ' Ln is fixed before the loop, so the loop runs 16 times even when replacements change
            ' the string's length.
            For Cnt = 1 To Ln
                ValCode = Mid(strText, Cnt, 1)
                ' Replace swaps every occurrence of the character now at position Cnt, ignoring
                ' case, so later positions can hold text that an earlier pass already replaced.
                strText = Replace(strText, Mid(strText, Cnt, 1), getNumber(ValCode), 1, -1, CompareMethod.Text)
            Next Cnt
            fnTextToNumberForCombo = strText

        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString16Charlong-error")
        End Try
        fnTextToNumberForCombo = strText
    End Function
    ''' <summary>
    ''' Works like fnTextToNumberForCombo but starts from makeLen20, so the text first passes
    ''' through getActualChar and is trimmed and padded to 20 characters before getNumber is
    ''' applied.
    ''' </summary>
    Public Function fnTextToNumber(ByVal strText As String) As String
        Try

            Dim Cnt As Short
            Dim Ln As Short
            Dim ValCode As String
            strText = makeLen20(strText)
            Ln = Len(strText)
            For Cnt = 1 To Ln
                ValCode = Mid(strText, Cnt, 1)
                strText = Replace(strText, Mid(strText, Cnt, 1), getNumber(ValCode), 1, -1, CompareMethod.Text)
            Next Cnt
            fnTextToNumber = strText

        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString16Charlong-error")
        End Try
        fnTextToNumber = strText
    End Function
    ''' <summary>
    ''' Shorter input is padded with the leading digits of a fixed string, and longer input is cut
    ''' to 16; for "ABC" the result is "ABC" followed by "3713043789101", 16 characters in all.
    ''' </summary>
    Public Function makeString16Charlong(ByVal strValue1 As String) As String
        Try
            Dim strstring As String = "3713043789101130"
            If Len(strValue1) < 16 Then
                makeString16Charlong = strValue1 & Left(strstring, 16 - Len(strValue1))
            Else
                makeString16Charlong = Left(strValue1, 16)
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString16Charlong-error")
        End Try
    End Function
    ''' <summary>
    ''' Pads with the leading digits of a fixed 19-digit string, or cuts longer input to 19
    ''' characters.
    ''' </summary>
    Public Function makeString19Charlong(ByVal strValue1 As String) As String
        Try
            Dim strstring As String = "3713043789101130987"
            If Len(strValue1) < 19 Then
                makeString19Charlong = strValue1 & Left(strstring, 19 - Len(strValue1))
            Else
                makeString19Charlong = Left(strValue1, 19)
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString19Charlong-error")
        End Try

    End Function
    ''' <summary>
    ''' Pads with the leading digits of a fixed 18-digit string, or cuts longer input to 18
    ''' characters.
    ''' </summary>
    Public Function makeString18Charlong(ByVal strValue1 As String) As String
        Try
            Dim strstring As String = "371304378910113032"
            If Len(strValue1) < 18 Then
                makeString18Charlong = strValue1 & Left(strstring, 18 - Len(strValue1))
            Else
                makeString18Charlong = Left(strValue1, 18)
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString18Charlong-error")
        End Try

    End Function

    ''' <summary>
    ''' First maps each character through getActualChar, then trims and pads or truncates the result
    ''' to exactly 20 characters; an exception is logged and the string is returned as far as it
    ''' got.
    ''' </summary>
    Public Function makeLen20(ByVal strText As String) As String
        Try
            Dim Cnt As Short
            Dim Ln As Short
            Dim ValCode As String
            Ln = Len(strText)
            For Cnt = 1 To Ln
                ValCode = Mid(strText, Cnt, 1)
                ' The comparison is binary, so only exact-case matches of the character are
                ' replaced, and each pass changes every occurrence, not just the one at position
                ' Cnt.
                strText = Replace(strText, Mid(strText, Cnt, 1), getActualChar(ValCode), 1, -1, CompareMethod.Binary)
            Next Cnt
            Dim StrVal As String = "36892313344321649949"
            ' The length is measured after Trim, so padding fills the trimmed text; for 17
            ' characters, the first 3 digits of StrVal, "368", are appended.
            If Len(Trim(strText)) < 20 Then
                strText = Trim(strText) & Left(StrVal, 20 - Len(Trim(strText)))

            ElseIf Len(Trim(strText)) > 20 Then
                strText = Left(Trim(strText), 20)
            End If

        Catch ex As Exception

            CreateLog(ex.Message, "Startup", "makeLen20-error")
        End Try
        makeLen20 = strText
    End Function
End Module
