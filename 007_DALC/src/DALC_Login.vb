' Handles login-time data access and license checks: it loads the company list from an Access or
' MySQL database, maintains the encrypted user-count file BackUP.enc in the MySQL Settings folder,
' and validates activation files against a hash of this machine. GetRegYearMU is the entry point
' for the year check. It resolves the MySQL drive letter, tries the combo validators (files in the
' MySQL Settings folder) from newest to oldest, then the local validators (files in the
' application's Settings folder), and returns the year of the first one that passes. The
' validators share the NoofClient field, which they set from the user-count file before comparing
' codes, and the reader field SR. IfValidClient reloads the licensed count through FillClientList
' and admits client names into the Shared ar_UsersNew list while slots remain, and
' RemoveClientName frees a slot. SaveNewActKey writes an activation file that RegistrySettings2018
' later reads back with the same scramble constants.
Imports System.Xml

''' <summary>
''' Instances hold per-caller state (NoofClient, NoofUsers, SR), while both client lists are Shared,
''' so every instance sees the same admitted clients.
''' </summary>
Public Class DALC_Login
    ''' <summary>
    ''' Holds the query text built in GetdataCompList; only that method reads or writes it.
    ''' </summary>
    Dim strSQL As String
    ''' <summary>
    ''' User count used in the third scramble of each validator. The combo validators always
    ''' overwrite it. The local ones overwrite it only when BackUP.enc exists or the settings file
    ''' has a positive fourth line, so a local check can run with the count left by an earlier
    ''' check.
    ''' </summary>
    Public NoofClient As Int16
    ''' <summary>
    ''' Rebuilt from scratch on each FillClientList call from the &lt;uln&gt; entries; IfValidClient
    ''' works on ar_UsersNew, not on this list.
    ''' </summary>
    Public Shared ar_Users As ArrayList
    ''' <summary>
    ''' Reader shared by the validators; each one opens it, reads its settings file, closes it and
    ''' sets it back to Nothing within the same call.
    ''' </summary>
    Dim SR As System.IO.StreamReader
    ''' <summary>
    ''' Licensed number of concurrent clients, set from the &lt;no&gt; element by FillClientList. It
    ''' starts at 0, so until a load succeeds IfValidClient admits no new names.
    ''' </summary>
    Private NoofUsers As Integer
    ''' <summary>
    ''' Trimmed, upper-case names of the clients currently admitted; because it is Shared, the limit
    ''' in IfValidClient counts names across all instances.
    ''' </summary>
    Public Shared ar_UsersNew As New ArrayList
    ''' <summary>
    ''' Returns an ArrayList whose single element is itself an ArrayList of Entity.mstCompany
    ''' objects, one per non-deleted company, ordered by display name. If the result cannot be
    ''' converted (for example when ConnectionType is neither MSAccess nor MySQL, so the DataSet has
    ''' no table), the error is logged and the outer list comes back empty. If the database call
    ''' itself throws, the error is logged and the function returns Nothing.
    ''' </summary>
    Public Function GetdataCompList() As ArrayList
        Dim arrmstCompanyList As New ArrayList
        Dim arLst As New ArrayList
        Dim hstInput As New Hashtable
        Try
            Dim DS As New DataSet

            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                ' In Access, iif(isnull(...)) turns a NULL IsCompDel into 0, so rows with no
                ' deletion flag are kept; only a flag of exactly 1 excludes a company.
                strSQL = "select * from mstCompany where  iif(isnull(IsCompDel),0,IsCompDel) <> 1 " & "order by DisplayName"
                ' The query is stored in a Hashtable under the key "mstCompany", and
                ' GetDataTDSMain receives the whole table together with the database name.
                hstInput.Add("mstCompany", strSQL)
                Dim objTrans As New DBTransactionAccess
                DS = objTrans.GetDataTDSMain(hstInput, "TDSMain.mdb")
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                ' The MySQL query reads only the distinct display names, so the entities built
                ' from it carry just that column. Under SQL comparison rules a NULL IsCompDel
                ' makes IsCompDel<>1 unknown, so those rows are not returned here, whereas the
                ' Access query keeps them.
                strSQL = "select DISTINCT displayName  from mstCompany where IsCompDel<>1 order by DisplayName"
                hstInput.Add("mstCompany", strSQL)
                Dim objTrans As New DBTransactionMySQL
                ' Access is given the file name TDSMain.mdb, while MySQL is given the database
                ' name TDSMain.
                DS = objTrans.GetDataTDSMain(hstInput, "TDSMain")
            End If

            Try
                ' DS.Tables(0) throws when neither branch above ran, because a new DataSet has no
                ' tables; that case is handled by the inner Catch.
                arrmstCompanyList = ConvertmstCompany(DS.Tables(0))
                arLst.Add(arrmstCompanyList)
            Catch ex As Exception
                CreateLog(ex.Message.ToString, "Dalc_Login", "GetdataCompList")
            End Try
            Return arLst
        Catch ex As Exception
            CreateLog(ex.Message.ToString, "Dalc_Login", "GetdataCompList")
        End Try
    End Function

    ''' <summary>
    ''' Stores the licensed user count No in path\BackUP.enc. The plain XML is built or updated as
    ''' path\BackUP.dll, encrypted with the key from GenrateDecryptCode and then deleted, so after a
    ''' successful run only the .enc file remains. path is the folder and is joined with a
    ''' backslash; the validators pass the MySQL Settings folder. Every failure is swallowed without
    ''' a log entry.
    ''' </summary>
    Public Sub SaveNoOfUser(ByVal No As Integer, ByVal path As String)
        Try
            ' A new skeleton has an empty <no> and one empty <uln> entry. <no> is filled in below,
            ' and FillClientList reads the same two tag names.
            If Not System.IO.File.Exists(path & "\BackUP.dll") Then
                Dim StrLine As String = ""
                Dim SW As New System.IO.StreamWriter(path & "\BackUP.dll")
                StrLine = "<root>" & vbCrLf
                StrLine &= "<no></no>" & vbCrLf
                StrLine &= "<ul>" & vbCrLf
                StrLine &= "<uln></uln>" & vbCrLf
                StrLine &= "</ul>" & vbCrLf
                StrLine &= "</root>"
                SW.Write(StrLine)
                SW.Close()
                SW.Dispose()
            End If

            Dim xf As New XmlDocument
            ' With the resolver cleared, loading does not fetch external DTDs or entities.
            xf.XmlResolver = Nothing
            xf.Load(path & "\BackUP.dll")
            ' Only <no> is changed; any <uln> entries already in the plain file are kept as they
            ' are.
            xf.SelectSingleNode("root/no").InnerText = No.ToString
            xf.Save(path & "\BackUP.dll")
            ' The old encrypted file is removed first because EncryptFile opens its output with
            ' FileMode.OpenOrCreate, which does not truncate. A shorter new ciphertext would
            ' otherwise leave bytes of the previous file at its end.
            Try
                Dim f As New System.IO.FileInfo(path & "\BackUP.enc")
                If f.Exists Then
                    f.Delete()
                End If
                f = Nothing
            Catch ex As Exception
            End Try
            ' Whatever reads BackUP.enc must decrypt with this same key. FillClientList uses the
            ' first 8 characters of the machine hash, so the two sources have to agree for the
            ' count to be read back.
            EncryptFile(path & "\BackUP.dll", path & "\BackUP.enc", mdl_Functions.GenrateDecryptCode)
            ' Deleting the plain copy leaves only the encrypted form. If encryption failed,
            ' EncryptFile has already tried to delete this file in its Catch.
            Try
                Dim f As New System.IO.FileInfo(path & "\BackUP.dll")
                If f.Exists Then
                    f.Delete()
                End If
                f = Nothing
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' DES-encrypts the whole of sInputFilename into sOutputFilename, using the ASCII bytes of sKey
    ''' as both the key and the IV. DES takes an 8-byte key and IV, so sKey must be exactly 8
    ''' characters; any other length makes the Key assignment throw and sends control to the Catch.
    ''' Failures are not reported to the caller; the Catch only deletes the input file.
    ''' </summary>
    Public Sub EncryptFile(ByVal sInputFilename As String, ByVal sOutputFilename As String, ByVal sKey As String)
        Try


            Dim fsInput As New System.IO.FileStream(sInputFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' OpenOrCreate writes from the start of an existing file without shortening it, which
            ' is why SaveNoOfUser deletes the old output first.
            Dim fsOutput As New System.IO.FileStream(sOutputFilename, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
            Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider
            DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
            DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)

            Dim desencrypt As System.Security.Cryptography.ICryptoTransform = DES.CreateEncryptor()
            ' The provider's defaults are CBC mode with PKCS7 padding, so the output is the input
            ' length rounded up to the next multiple of 8, always adding at least one byte. For
            ' example, 100 bytes become 104, and 96 bytes also become 104 because a full padding
            ' block is added.
            Dim cryptostream As New System.Security.Cryptography.CryptoStream(fsOutput, desencrypt, System.Security.Cryptography.CryptoStreamMode.Write)
            ' The buffer covers the whole file and is filled by one Read call. A zero-length file
            ' gives an upper bound of -1, an empty array, and the output is a single padding
            ' block.
            Dim bytearrayinput(fsInput.Length - 1) As Byte

            fsInput.Read(bytearrayinput, 0, bytearrayinput.Length)
            cryptostream.Write(bytearrayinput, 0, bytearrayinput.Length)
            ' Closing the CryptoStream flushes the final padded block and also closes fsOutput, so
            ' the later fsOutput.Close has nothing left to do.
            cryptostream.Close()
            cryptostream = Nothing
            fsInput.Close()
            fsOutput.Close()
            fsOutput = Nothing
            desencrypt = Nothing
            bytearrayinput = Nothing
        Catch ex As Exception
            ' On failure the input file is deleted, so SaveNoOfUser does not leave an unencrypted
            ' BackUP.dll behind.
            If System.IO.File.Exists(sInputFilename) Then
                Try
                    System.IO.File.Delete(sInputFilename)
                Catch
                End Try
            End If
            If System.IO.File.Exists(sInputFilename) Then
                Try
                    System.IO.File.Delete(sInputFilename)
                Catch
                End Try
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds one Entity.mstCompany per row through DataSetToEntity; an empty table gives an empty
    ''' list. If a row throws, the companies converted so far are kept, one blank entity is appended
    ''' and the list is returned. For example, with five rows and a failure on the third, the result
    ''' holds two filled entities and one blank, three items in all.
    ''' </summary>
    Private Function ConvertmstCompany(ByVal DT As DataTable) As ArrayList
        Dim arrCompanyList As New ArrayList
        Dim Companies As Entity.mstCompany
        Try
            For Each dr As DataRow In DT.Rows
                Companies = New Entity.mstCompany
                Companies.DataSetToEntity(dr)
                arrCompanyList.Add(Companies)
            Next
            Return arrCompanyList
        Catch ex As Exception
            Companies = New Entity.mstCompany
            arrCompanyList.Add(Companies)
            Return arrCompanyList
        End Try
    End Function
    ''' <summary>
    ''' Returns the year of the first activation file that validates, or 2014 when none does. Combo
    ''' files in the MySQL Settings folder are tried first, newest first, then the files in the
    ''' application's Settings folder. The drive letter is resolved here first, so when it is found
    ''' the combo checks see GlobalMySqlDrivepath filled and do not read it again, and the local
    ''' checks use it to locate BackUP.enc.
    ''' </summary>
    Public Function GetRegYearMU() As Integer
        GlobalMySqlDrivepath = ReadMySqlPathDrive()


        ' The first check that validates decides the year, so the order of these calls sets the
        ' priority between activation files when several are present.
        If RegistrySettingsCombo2022() = True Then
            Return 2022
        ElseIf RegistrySettingsCombo2019() = True Then
            Return 2018
        ElseIf RegistrySettingsCombo2018() = True Then
            Return 2018
        ElseIf RegistrySettingsCombo2017() = True Then
            Return 2017
        ElseIf RegistrySettingsCombo2016() = True Then
            Return 2016
        ElseIf RegistrySettingsCombo2015() = True Then
            Return 2015
        End If
        ' Reached only when no combo file validated. Each local check may also create BackUP.enc
        ' from the fourth line of its settings file, so an earlier check can change the user count
        ' that later ones read.
        If RegistrySettings2022() = True Then
            Return 2022
        ElseIf RegistrySettings2018() = True Then
            Return 2018
        ElseIf RegistrySettings2017() = True Then
            Return 2017
        ElseIf RegistrySettings2016() = True Then
            Return 2016
        ElseIf RegistrySettings2015() = True Then
            Return 2015
        Else
            Return 2014
        End If

    End Function
    ''' <summary>
    ''' Delegates to RegistrationClass, built with an empty first argument and the registration id.
    ''' RemainingHours is passed on ByRef, so the caller receives the value set there.
    ''' </summary>
    Public Function IsExitApplication(ByVal ClientName As String, ByVal IsInternetAvailable As Boolean, ByRef RemainingHours As Long, ByVal RegistrtionID As String) As Boolean
        Return (New RegistrationCommn.RegistrationClass(String.Empty, RegistrtionID).IsExitApplication(ClientName, IsInternetAvailable, RemainingHours))
    End Function
    ''' <summary>
    ''' Reads the saved SavedFyear value and the user count through RegistrationClass. For the codes
    ''' "MC" and "M" the count comes from BackUP.enc in the MySQL Settings folder; both codes build
    ''' the same path. For any other code a literal 0 and an empty path are passed, and because a
    ''' constant passed ByRef is a temporary, SavedNoOfUser keeps the caller's value. Errors are
    ''' logged, not raised.
    ''' </summary>
    Public Sub ReadRegistrationInfo(ByRef SavedFyear As Double, ByRef SavedNoOfUser As Integer, ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
        Try
            Dim objReg As New RegistrationCommn.RegistrationClass(String.Empty, RegistrtionID)
            If CheckNoOfUserFilePath = "MC" Then
                ' Left(..., 1) keeps only the first character. A configured drive of "D" (or
                ' "DATA") yields D:\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc. When
                ' the drive value is empty or Nothing, the first character is the ":" of the
                ' appended text.
                objReg.ReadRegistrationInfo(SavedFyear, SavedNoOfUser, Microsoft.VisualBasic.Left(ReadMySqlPathDrive() & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc")
            ElseIf CheckNoOfUserFilePath = "M" Then
                objReg.ReadRegistrationInfo(SavedFyear, SavedNoOfUser, Microsoft.VisualBasic.Left(ReadMySqlPathDrive() & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc")
            Else
                objReg.ReadRegistrationInfo(SavedFyear, 0, String.Empty)
            End If
        Catch ex As Exception
            CreateLog(ex.Message.ToString, "Dalc_Login", "ReadRegistrationInfo")
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of ReadRegistrationInfo with the same path choice. "MC" and "M" save the user
    ''' count beside BackUP.enc on the MySQL drive; any other code saves only ActivedYear, with a
    ''' user count of 0 and an empty path, so NoOfUser is not updated by that call.
    ''' </summary>
    Public Sub SaveRegistrationInfo(ByRef ActivedYear As Double, ByRef NoOfUser As Integer, ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
        Try
            Dim objReg As New RegistrationCommn.RegistrationClass(String.Empty, RegistrtionID)
            If CheckNoOfUserFilePath = "MC" Then
                objReg.SaveRegistrationInfo(ActivedYear, NoOfUser, Microsoft.VisualBasic.Left(ReadMySqlPathDrive() & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc")

            ElseIf CheckNoOfUserFilePath = "M" Then
                objReg.SaveRegistrationInfo(ActivedYear, NoOfUser, Microsoft.VisualBasic.Left(ReadMySqlPathDrive() & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc")

            Else
                objReg.SaveRegistrationInfo(ActivedYear, 0, String.Empty)
            End If
        Catch ex As Exception
            CreateLog(ex.Message.ToString, "Dalc_Login", "SaveRegistrationInfo")
        End Try
    End Sub

    ''' <summary>
    ''' Saves an activation key only when Val of its first six characters is at least 282100 and
    ''' below 300000; other keys are ignored silently. Val stops at the first non-numeric character,
    ''' so "285000-..." gives 285000 and is saved, while "28A100..." gives 28 and is not.
    ''' </summary>
    Public Sub SaveNewActKey(ByVal CDKey As String, ByVal RegId As String, ByVal NoOfUser As Integer, ByVal RegYear As String)
        If Val(Mid(CDKey, 1, 6)) >= 282100 And Val(Mid(CDKey, 1, 6)) < 300000 Then
            SaveSetting2018(CDKey, RegId, NoOfUser)
        End If
    End Sub
    ''' <summary>
    ''' Writes the activation file Settings\regGQSettingsENBM.ini in the application folder. The key
    ''' is read as three 6-character groups at positions 1, 8 and 15, so one separator sits at
    ''' positions 7 and 14, as in "111111-222222-333333". Each group is scrambled with its own
    ''' constants, the third using the user count. generatingKey then combines each with a scrambled
    ''' piece of the registration id. Returns True once all three codes are non-blank, even if the
    ''' write then fails, and False when any code is blank.
    ''' </summary>
    Private Function SaveSetting2018(ByVal CdKey As String, ByVal RegId As String, ByVal NoOfUser As Integer) As Boolean
        Try
            Dim cdMain1, cdMain2, cdMain3, cd1, cd2, cd3 As String

            cdMain1 = Mid(CdKey, 1, 6)
            cdMain2 = Mid(CdKey, 8, 6)
            cdMain3 = Mid(CdKey, 15, 6)

            Dim repNo1, repNo2, repNo3, repId1, repId2, repId3, repIdFinal1, repIdFinal2, repIdFinal3 As String
            ' These constants, with the user count in the third call, are the ones
            ' RegistrySettings2018 passes for the same three groups, so the file written here is
            ' exactly what that check recomputes.
            repNo1 = mdl_Functions.getScramblekeyNew6(cdMain1, 4, 6589)
            repNo2 = mdl_Functions.getScramblekeyNew6(cdMain2, 6, 555)
            repNo3 = mdl_Functions.getScramblekeyNew6(cdMain3, CShort(NoOfUser), 5)

            ' The registration id is cut the same way the validators cut the machine hash:
            ' makeString18Charlong, then pieces at 1, 7 and 13, each scrambled with (7, 0). The
            ' validators rebuild these pieces from the hash, so the stored codes match only when
            ' the hash yields the same pieces as this id.
            Dim regNo As String = mdl_Functions.makeString18Charlong(RegId)
            repId1 = Mid(regNo, 1, 6)
            repId2 = Mid(regNo, 7, 6)
            repId3 = Mid(regNo, 13, 6)
            repIdFinal1 = mdl_Functions.getScramblekeyNew6(repId1, 7, 0)
            repIdFinal2 = mdl_Functions.getScramblekeyNew6(repId2, 7, 0)
            repIdFinal3 = mdl_Functions.getScramblekeyNew6(repId3, 7, 0)

            cd1 = mdl_Functions.generatingKey(repIdFinal1, repNo1)
            cd2 = mdl_Functions.generatingKey(repIdFinal2, repNo2)
            cd3 = mdl_Functions.generatingKey(repIdFinal3, repNo3)

            ' If any code is blank, the method returns False without touching the file.
            If Trim(cd1) <> "" And Trim(cd2) <> "" And Trim(cd3) <> "" Then
                Try
                    Dim objFSO As New Scripting.FileSystemObject
                    Dim Path As String
                    Dim mstream As Scripting.TextStream

                    ' The Settings folder is created when missing so the text file can be created
                    ' below.
                    If Not objFSO.FolderExists(My.Application.Info.DirectoryPath & "\Settings") Then
                        objFSO.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
                    End If
                    ' Path is assigned only when systdspath.ini exists; otherwise it is still
                    ' Nothing at this point. The reassignment further down sets it once the
                    ' activation file exists.
                    If objFSO.FileExists(My.Application.Info.DirectoryPath & "\Settings\systdspath.ini") Then
                        Path = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini"
                    End If

                    ' An existing file is deleted and rewritten with the three lines, and a
                    ' missing one is created empty. Either way the block below opens it again for
                    ' writing. The final content is the key groups, the scrambled id groups and
                    ' the codes, one set per line, joined by "-".
                    If objFSO.FileExists(Path) Then
                        objFSO.DeleteFile(Path, True)
                        mstream = objFSO.OpenTextFile(Path, Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateFalse)
                        mstream.WriteLine(cdMain1 & "-" & cdMain2 & "-" & cdMain3)
                        mstream.WriteLine(repIdFinal1 & "-" & repIdFinal2 & "-" & repIdFinal3)
                        mstream.WriteLine(cd1 & "-" & cd2 & "-" & cd3)
                        mstream.Close()
                    ElseIf Not objFSO.FileExists(Path) Then
                        mstream = objFSO.CreateTextFile(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini", True, False)
                        mstream.Close()
                    End If
                    If objFSO.FileExists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini") Then
                        Path = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini"
                    End If
                    ' ForWriting truncates and rewrites, leaving exactly three lines, so for files
                    ' written here the fourth-line user count read by RegistrySettings2018 is 0.
                    mstream = objFSO.OpenTextFile(Path, Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateFalse)

                    mstream.WriteLine(cdMain1 & "-" & cdMain2 & "-" & cdMain3)
                    mstream.WriteLine(repIdFinal1 & "-" & repIdFinal2 & "-" & repIdFinal3)
                    mstream.WriteLine(cd1 & "-" & cd2 & "-" & cd3)

                    mstream.Close()

                Catch ex As Exception
                    ' Write errors are logged under the Registration module but do not change the
                    ' True result returned below.
                    Dim msg As String = ex.Message
                    Dim ModuleName As String = "Registration"
                    Dim strmethodName As String = "SaveRegistrySettings2018"
                    CreateLog(msg, ModuleName, strmethodName)
                End Try
                Return True

            Else
                Return False
            End If

        Catch ex As Exception
            Dim msg As String = ex.Message
            Dim ModuleName As String = "Registration"
            Dim strmethodName As String = "SaveSetting2018"
            CreateLog(msg, ModuleName, strmethodName)
        End Try
    End Function
    ''' <summary>
    ''' Returns the drive letter stored in WEBETAX/MYSQL of Config\MySqlPathDrive.xml, as stored and
    ''' untrimmed, but only when it matches, ignoring case and spaces, the first letter of a drive
    ''' on this machine. When no drive matches, or the file or node is missing, the function ends
    ''' without assigning a result and returns Nothing, which callers concatenate as an empty
    ''' string.
    ''' </summary>
    Private Function ReadMySqlPathDrive() As String
        Try
            Dim xf As New XmlDocument
            xf.XmlResolver = Nothing
            Dim MySqlDrivePath As String = ""
            xf.Load(My.Application.Info.DirectoryPath & "\Config\MySqlPathDrive.xml")
            MySqlDrivePath = xf.SelectSingleNode("WEBETAX/MYSQL").InnerText


            ' Drive names look like "D:\", so only their first character is compared; a stored "d"
            ' matches the drive named "D:\".
            For i As Int16 = 0 To My.Computer.FileSystem.Drives.Count - 1
                If MySqlDrivePath.Trim.ToUpper = Microsoft.VisualBasic.Left(My.Computer.FileSystem.Drives(i).Name.Trim.ToUpper, 1) Then
                    Return MySqlDrivePath
                End If
            Next

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Validates Settings\regGQSettingsTTTT.ini in the application folder against this machine's
    ''' hash and returns True only when all three generated codes match the file's third line. The
    ''' first line holds three key groups, the third holds three codes, and an optional fourth line
    ''' holds a user count that is used to create BackUP.enc when that file is missing. The count is
    ''' folded into the third code, so a file made for a different count does not match. Exceptions
    ''' are logged under Startup and give False.
    ''' </summary>
    Private Function RegistrySettings2022() As Boolean
        Try
            RegistrySettings2022 = False
            If Not System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Settings") Then
                System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim RegSettingPath As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsTTTT.ini"
            Dim ln3, ln4, ln5 As String
            Dim Ln8 As Integer
            ' When the file is missing, ln3 and ln5 stay Nothing; VB's Trim turns Nothing into "",
            ' so the blank test below returns False.
            If System.IO.File.Exists(RegSettingPath) = True Then
                SR = New System.IO.StreamReader(RegSettingPath)
                ln3 = SR.ReadLine
                ln4 = SR.ReadLine
                ln5 = SR.ReadLine
                Try
                    ' The fourth line is converted to Integer implicitly. A missing line gives 0,
                    ' and a non-numeric one throws and is caught, also giving 0; for example "5"
                    ' gives 5 and "abc" gives 0.
                    Ln8 = SR.ReadLine
                Catch ex As Exception
                    Ln8 = 0
                End Try

                SR.Close()
                SR = Nothing
            End If


            ' An existing BackUP.enc on the MySQL drive takes precedence over the fourth line.
            ' When it is missing and the fourth line is positive, it is created through
            ' SaveNoOfUser and then read, so in both cases the count is taken from the encrypted
            ' file.
            If System.IO.File.Exists(mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") = True Then
                NoofClient = mdl_Functions.getUserNoFromFile
            Else
                If Ln8 > 0 Then
                    SaveNoOfUser(Ln8, mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\")
                    NoofClient = mdl_Functions.getUserNoFromFile

                End If
            End If
            ' A blank or "---" key line or code line means no activation. This test comes after
            ' the user-count step, so BackUP.enc may already have been created even when False is
            ' returned.
            If Trim(ln5) = "" Or Trim(ln3) = "" Or Trim(ln5) = "---" Or Trim(ln3) = "---" Then
                Return False

            Else
                ' With a limit of 6, Split yields at most six parts, the last holding any
                ' remaining text. Only parts 0 to 2 of the key and code lines are used, so a line
                ' with fewer than three parts throws on indexing and ends in the outer Catch.
                Dim ln1() As String = Split(ln4, "-", 6)
                Dim ln2 = Split(ln5, "-", 6)
                Dim ln2a = Split(ln3, "-", 6)
                Dim Keygen As String
                Try
                    ' The hash comes from ExtExpress when FExpress.dll is beside the program,
                    ' otherwise from Express when ExpressDisk.dll is, so FExpress.dll wins when
                    ' both exist. If neither file exists or the call throws, Keygen is still
                    ' Nothing when it reaches the padding call.
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                        Try
                            Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try

                    ElseIf System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                        Try
                            Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try
                    End If

                Catch ex As Exception

                End Try
                ' The hash goes through makeString18Charlong and is cut into three 6-character
                ' pieces at 1, 7 and 13, each scrambled with (7, 0). This is the same treatment
                ' SaveSetting2018 gives the registration id.
                Keygen = mdl_Functions.makeString18Charlong(Keygen)
                Dim cdMain1 As String = Mid(Keygen, 1, 6)
                Dim cdMain2 As String = Mid(Keygen, 7, 6)
                Dim cdMain3 As String = Mid(Keygen, 13, 6)
                Dim cd1 As String = mdl_Functions.getScramblekeyNew6(cdMain1, 7, 0)
                Dim cd2 As String = mdl_Functions.getScramblekeyNew6(cdMain2, 7, 0)
                Dim cd3 As String = mdl_Functions.getScramblekeyNew6(cdMain3, 7, 0)
                ' For an Int16, Nothing means 0, so this test and the next one together require a
                ' positive user count; with 0 no codes are generated and False is returned.
                If NoofClient <> Nothing Then
                    If NoofClient > 0 Then
                        ' The first two key groups use fixed constants and the third uses the user
                        ' count, so the expected third code changes with the licensed count. The
                        ' constants are the same as in RegistrySettings2018.
                        Dim ci1a As String = mdl_Functions.getScramblekeyNew6(ln2a(0), 4, 6589)
                        Dim ci1af As String = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 555)
                        Dim ci1afa As String = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 5)
                        Dim w11 As String = ""
                        w11 = mdl_Functions.generatingKey(cd1, ci1a)
                        Dim w12 As String = mdl_Functions.generatingKey(cd2, ci1af)
                        Dim w13 As String = mdl_Functions.generatingKey(cd3, ci1afa)
                        If w11 Is Nothing Then
                            w11 = System.String.Empty
                        End If
                        ' All three codes must match after trimming. The "" & and & String.Empty
                        ' concatenations turn a Nothing part into "", so the comparison does not
                        ' throw. And does not short-circuit, so every part is evaluated.
                        If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then

                            Return True

                        End If
                    End If
                End If


                Return False
            End If
        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettings2022-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as RegistrySettings2022, applied to Settings\regGQSettingsENBM.ini,
    ''' the file SaveSetting2018 writes. A file written there for this machine's hash and the same
    ''' user count validates here.
    ''' </summary>
    Private Function RegistrySettings2018() As Boolean
        Try
            RegistrySettings2018 = False
            If Not System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Settings") Then
                System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim RegSettingPath As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini"
            Dim ln3, ln4, ln5 As String
            Dim Ln8 As Integer
            ' The local file order is key line, id line, code line, which matches the order in
            ' which SaveSetting2018 writes them.
            If System.IO.File.Exists(RegSettingPath) = True Then
                SR = New System.IO.StreamReader(RegSettingPath)
                ln3 = SR.ReadLine
                ln4 = SR.ReadLine
                ln5 = SR.ReadLine
                Try
                    Ln8 = SR.ReadLine
                Catch ex As Exception
                    Ln8 = 0
                End Try

                SR.Close()
                SR = Nothing
            End If


            If System.IO.File.Exists(mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") = True Then
                NoofClient = mdl_Functions.getUserNoFromFile
            Else
                ' SaveNoOfUser receives the folder with a trailing backslash and appends its own
                ' file names to it.
                If Ln8 > 0 Then
                    SaveNoOfUser(Ln8, mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\")
                    NoofClient = mdl_Functions.getUserNoFromFile

                End If
            End If
            If Trim(ln5) = "" Or Trim(ln3) = "" Or Trim(ln5) = "---" Or Trim(ln3) = "---" Then
                Return False

            Else
                Dim ln1() As String = Split(ln4, "-", 6)
                Dim ln2 = Split(ln5, "-", 6)
                Dim ln2a = Split(ln3, "-", 6)
                Dim Keygen As String
                Try
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                        Try
                            Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try

                    ElseIf System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                        Try
                            Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try
                    End If

                Catch ex As Exception

                End Try
                Keygen = mdl_Functions.makeString18Charlong(Keygen)
                Dim cdMain1 As String = Mid(Keygen, 1, 6)
                Dim cdMain2 As String = Mid(Keygen, 7, 6)
                Dim cdMain3 As String = Mid(Keygen, 13, 6)
                Dim cd1 As String = mdl_Functions.getScramblekeyNew6(cdMain1, 7, 0)
                Dim cd2 As String = mdl_Functions.getScramblekeyNew6(cdMain2, 7, 0)
                Dim cd3 As String = mdl_Functions.getScramblekeyNew6(cdMain3, 7, 0)
                If NoofClient <> Nothing Then
                    If NoofClient > 0 Then
                        ' These three calls must stay in step with the getScramblekeyNew6 calls in
                        ' SaveSetting2018; changing only one side makes every activation saved
                        ' there fail this check.
                        Dim ci1a As String = mdl_Functions.getScramblekeyNew6(ln2a(0), 4, 6589)
                        Dim ci1af As String = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 555)
                        Dim ci1afa As String = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 5)
                        Dim w11 As String = ""
                        w11 = mdl_Functions.generatingKey(cd1, ci1a)
                        Dim w12 As String = mdl_Functions.generatingKey(cd2, ci1af)
                        Dim w13 As String = mdl_Functions.generatingKey(cd3, ci1afa)
                        If w11 Is Nothing Then
                            w11 = System.String.Empty
                        End If
                        If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then

                            Return True

                        End If
                    End If
                End If


                Return False
            End If
        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettings2018-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Local check for Settings\regGQSettingsSEBM.ini. It matches RegistrySettings2018 except for
    ''' the file name and the first two scramble constant pairs, (4, 6576) and (6, 589); the third
    ''' group still uses the user count with 5.
    ''' </summary>
    Private Function RegistrySettings2017() As Boolean
        Try
            RegistrySettings2017 = False

            If Not System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Settings") Then
                System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Settings")
            End If


            Dim RegSettingPath As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSEBM.ini"
            Dim ln3, ln4, ln5 As String
            Dim Ln8 As Integer
            If System.IO.File.Exists(RegSettingPath) = True Then
                SR = New System.IO.StreamReader(RegSettingPath)
                ln3 = SR.ReadLine
                ln4 = SR.ReadLine
                ln5 = SR.ReadLine
                Try
                    Ln8 = SR.ReadLine
                Catch ex As Exception
                    Ln8 = 0
                End Try

                SR.Close()
                SR = Nothing
            End If


            ' Like the other local checks, this can create BackUP.enc, so the user count seen by
            ' later checks may come from this file's fourth line.
            If System.IO.File.Exists(mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") = True Then
                NoofClient = mdl_Functions.getUserNoFromFile
            Else
                If Ln8 > 0 Then
                    SaveNoOfUser(Ln8, mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\")
                    NoofClient = mdl_Functions.getUserNoFromFile

                End If
            End If
            If Trim(ln5) = "" Or Trim(ln3) = "" Or Trim(ln5) = "---" Or Trim(ln3) = "---" Then
                Return False

            Else
                Dim ln1() As String = Split(ln4, "-", 6)
                Dim ln2 = Split(ln5, "-", 6)
                Dim ln2a = Split(ln3, "-", 6)
                Dim Keygen As String
                Try
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                        Try
                            Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try

                    ElseIf System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                        Try
                            Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try
                    End If

                Catch ex As Exception

                End Try
                Keygen = mdl_Functions.makeString18Charlong(Keygen)
                Dim cdMain1 As String = Mid(Keygen, 1, 6)
                Dim cdMain2 As String = Mid(Keygen, 7, 6)
                Dim cdMain3 As String = Mid(Keygen, 13, 6)
                Dim cd1 As String = mdl_Functions.getScramblekeyNew6(cdMain1, 7, 0)
                Dim cd2 As String = mdl_Functions.getScramblekeyNew6(cdMain2, 7, 0)
                Dim cd3 As String = mdl_Functions.getScramblekeyNew6(cdMain3, 7, 0)
                If NoofClient <> Nothing Then
                    If NoofClient > 0 Then
                        ' Only these two constant pairs distinguish the 2017 calculation from the
                        ' 2018 one.
                        Dim ci1a As String = mdl_Functions.getScramblekeyNew6(ln2a(0), 4, 6576)
                        Dim ci1af As String = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 589)
                        Dim ci1afa As String = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 5)
                        Dim w11 As String = ""
                        w11 = mdl_Functions.generatingKey(cd1, ci1a)
                        Dim w12 As String = mdl_Functions.generatingKey(cd2, ci1af)
                        Dim w13 As String = mdl_Functions.generatingKey(cd3, ci1afa)
                        If w11 Is Nothing Then
                            w11 = System.String.Empty
                        End If
                        If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then

                            Return True

                        End If
                    End If
                End If


                Return False
            End If
        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettings2017-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Local check for Settings\regGQSettingsSSBM.ini with constants (3, 6578), (5, 587) and
    ''' (count, 5); every other step follows RegistrySettings2022.
    ''' </summary>
    Private Function RegistrySettings2016() As Boolean
        Try
            RegistrySettings2016 = False

            If Not System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Settings") Then
                System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Settings")
            End If


            Dim RegSettingPath As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSSBM.ini"
            Dim ln3, ln4, ln5 As String
            Dim Ln8 As Integer
            If System.IO.File.Exists(RegSettingPath) = True Then
                SR = New System.IO.StreamReader(RegSettingPath)
                ln3 = SR.ReadLine
                ln4 = SR.ReadLine
                ln5 = SR.ReadLine
                Try
                    Ln8 = SR.ReadLine
                Catch ex As Exception
                    Ln8 = 0
                End Try

                SR.Close()
                SR = Nothing
            End If


            If System.IO.File.Exists(mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") = True Then
                NoofClient = mdl_Functions.getUserNoFromFile
            Else
                If Ln8 > 0 Then
                    SaveNoOfUser(Ln8, mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\")
                    NoofClient = mdl_Functions.getUserNoFromFile

                End If
            End If
            ' As in every local check, a missing file leaves these lines Nothing, and they read as
            ' blank here.
            If Trim(ln5) = "" Or Trim(ln3) = "" Or Trim(ln5) = "---" Or Trim(ln3) = "---" Then
                Return False

            Else
                Dim ln1() As String = Split(ln4, "-", 6)
                Dim ln2 = Split(ln5, "-", 6)
                Dim ln2a = Split(ln3, "-", 6)
                Dim Keygen As String
                Try
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                        Try
                            Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try

                    ElseIf System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                        Try
                            Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try
                    End If

                Catch ex As Exception

                End Try
                Keygen = mdl_Functions.makeString18Charlong(Keygen)
                Dim cdMain1 As String = Mid(Keygen, 1, 6)
                Dim cdMain2 As String = Mid(Keygen, 7, 6)
                Dim cdMain3 As String = Mid(Keygen, 13, 6)
                Dim cd1 As String = mdl_Functions.getScramblekeyNew6(cdMain1, 7, 0)
                Dim cd2 As String = mdl_Functions.getScramblekeyNew6(cdMain2, 7, 0)
                Dim cd3 As String = mdl_Functions.getScramblekeyNew6(cdMain3, 7, 0)


                If NoofClient <> Nothing Then
                    If NoofClient > 0 Then
                        ' The 2016 constants for the first two groups; the third group still
                        ' combines the user count with 5.
                        Dim ci1a As String = mdl_Functions.getScramblekeyNew6(ln2a(0), 3, 6578)
                        Dim ci1af As String = mdl_Functions.getScramblekeyNew6(ln2a(1), 5, 587)
                        Dim ci1afa As String = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 5)
                        Dim w11 As String = ""
                        w11 = mdl_Functions.generatingKey(cd1, ci1a)
                        Dim w12 As String = mdl_Functions.generatingKey(cd2, ci1af)
                        Dim w13 As String = mdl_Functions.generatingKey(cd3, ci1afa)
                        If w11 Is Nothing Then
                            w11 = System.String.Empty
                        End If
                        If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then

                            Return True

                        End If
                    End If
                End If


                Return False
            End If
        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettings2016-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Local check for Settings\regGQSettingsFSBM.ini with constants (3, 2596), (1, 398) and
    ''' (count, 4). It is the last check GetRegYearMU tries before falling back to 2014.
    ''' </summary>
    Private Function RegistrySettings2015() As Boolean
        Try
            RegistrySettings2015 = False
            If Not System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Settings") Then
                System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim RegSettingPath As String = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsFSBM.ini"
            Dim ln3, ln4, ln5 As String
            Dim Ln8 As Integer
            If System.IO.File.Exists(RegSettingPath) = True Then
                SR = New System.IO.StreamReader(RegSettingPath)
                ln3 = SR.ReadLine
                ln4 = SR.ReadLine
                ln5 = SR.ReadLine
                Try
                    Ln8 = SR.ReadLine
                Catch ex As Exception
                    Ln8 = 0
                End Try

                SR.Close()
                SR = Nothing
            End If

            ' As the last local check in GetRegYearMU, this is the final place in that call where
            ' BackUP.enc can be created from a fourth line.
            If System.IO.File.Exists(mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") = True Then
                NoofClient = mdl_Functions.getUserNoFromFile
            Else
                If Ln8 > 0 Then
                    SaveNoOfUser(Ln8, mdl_Functions.GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\")
                    NoofClient = mdl_Functions.getUserNoFromFile
                End If
            End If
            If Trim(ln5) = "" Or Trim(ln3) = "" Or Trim(ln5) = "---" Or Trim(ln3) = "---" Then
                Return False

            Else
                Dim ln1() As String = Split(ln4, "-", 6)
                Dim ln2 = Split(ln5, "-", 6)
                Dim ln2a = Split(ln3, "-", 6)
                Dim Keygen As String
                Try
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                        Try
                            Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try

                    ElseIf System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                        Try
                            Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                        Catch ex As Exception

                        End Try
                    End If

                Catch ex As Exception

                End Try

                Keygen = mdl_Functions.makeString18Charlong(Keygen)
                Dim cdMain1 As String = Mid(Keygen, 1, 6)
                Dim cdMain2 As String = Mid(Keygen, 7, 6)
                Dim cdMain3 As String = Mid(Keygen, 13, 6)
                Dim cd1 As String = mdl_Functions.getScramblekeyNew6(cdMain1, 7, 0)
                Dim cd2 As String = mdl_Functions.getScramblekeyNew6(cdMain2, 7, 0)
                Dim cd3 As String = mdl_Functions.getScramblekeyNew6(cdMain3, 7, 0)
                If NoofClient <> Nothing Then
                    If NoofClient > 0 Then
                        ' Unlike the later local checks, the third group here uses 4 rather than 5
                        ' beside the user count.
                        Dim ci1a As String = mdl_Functions.getScramblekeyNew6(ln2a(0), 3, 2596)
                        Dim ci1af As String = mdl_Functions.getScramblekeyNew6(ln2a(1), 1, 398)
                        Dim ci1afa As String = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 4)
                        Dim w11 As String = ""
                        w11 = mdl_Functions.generatingKey(cd1, ci1a)
                        Dim w12 As String = mdl_Functions.generatingKey(cd2, ci1af)
                        Dim w13 As String = mdl_Functions.generatingKey(cd3, ci1afa)
                        If w11 Is Nothing Then
                            w11 = System.String.Empty
                        End If
                        If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then

                            Return True

                        End If
                    End If
                End If


                Return False
            End If
        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettings2015-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Validates the combo file regGQSettingsNTBM.ini in the MySQL Settings folder, and differs
    ''' from the local checks in four ways. The first line is the key line (ln4), then the id line,
    ''' then the code line. The count comes from getUserNoFromFileForCombo. The hash is normalised
    ''' with makeString19Charlong and scrambled with getScramblekey_2018. The constants are chosen
    ''' from the numeric value of the key line's first six characters.
    ''' </summary>
    Private Function RegistrySettingsCombo2019() As Boolean
        Try
            RegistrySettingsCombo2019 = False
            ' The drive is read only when still empty, so the check also works when it is called
            ' without GetRegYearMU having set it.
            If Len(GlobalMySqlDrivepath) = 0 Then
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If

            Dim RegPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim RegSettingPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsNTBM.ini"

            ' Creating the folder does not create the activation file; a missing file still ends
            ' the check below.
            If Not System.IO.Directory.Exists(RegPath) Then
                System.IO.Directory.CreateDirectory(RegPath)
            End If
            Dim ln3, ln4, ln5 As String
            If System.IO.File.Exists(RegSettingPath) Then
                SR = New System.IO.StreamReader(RegSettingPath)

                ln4 = SR.ReadLine
                ln3 = SR.ReadLine
                ln5 = SR.ReadLine

                SR.Close()
                SR = Nothing
            Else
                ' Exit Function returns the False assigned on entry.
                Exit Function
            End If

            CreateLog("cdValue=" & ln4, "Dalc_Login", "RegistrySettingsCombo2019")
            ' The count is read and logged before the blank-line test, so it appears in the log
            ' even when the file's lines are blank.
            NoofClient = mdl_Functions.getUserNoFromFileForCombo
            CreateLog(GlobalMySqlDrivepath & NoofClient, "Dalc_Login", "RegistrySettingsCombo2019")

            If Trim(ln5) = "" Or Trim(ln4) = "" Or Trim(ln5) = "---" Or Trim(ln4) = "---" Then
                Return False
            End If
            Dim ln1() As String = Split(ln3, "-", 6)
            Dim ln2 = Split(ln5, "-", 6)
            Dim ln2a = Split(ln4, "-", 6)

            Dim Keygen As String
            Try
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                    Try
                        Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch

                    End Try

                ElseIf IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                    Try
                        Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch

                    End Try
                Else
                    ' With neither library present, Keygen is the padded form of an empty string,
                    ' so all three pieces come from that padding.
                    Keygen = mdl_Functions.makeString19Charlong("")
                End If
            Catch
            End Try
            ' makeString19Charlong is applied again to whatever Keygen holds. Only the first 18
            ' characters are then used, as pieces at 1, 7 and 13, each scrambled with
            ' getScramblekey_2018 and (7, 0).
            Keygen = mdl_Functions.makeString19Charlong(Keygen)
            Dim cdMain1 As String = Mid(Keygen, 1, 6)
            Dim cdMain2 As String = Mid(Keygen, 7, 6)
            Dim cdMain3 As String = Mid(Keygen, 13, 6)
            Dim cd1 As String = mdl_Functions.getScramblekey_2018(cdMain1, 7, 0)
            Dim cd2 As String = mdl_Functions.getScramblekey_2018(cdMain2, 7, 0)
            Dim cd3 As String = mdl_Functions.getScramblekey_2018(cdMain3, 7, 0)
            If NoofClient <> Nothing Then
                If NoofClient > 0 Then
                    Dim ci1a, ci1af, ci1afa As String
                    ' Branches are tested top to bottom, and the ranges overlap: this first branch
                    ' takes 887960 to 899999, so the last branch only receives 887800 to 887959.
                    ' For example, 888000 uses (9, 5791), (7, 412), (count, 32), while 887900 uses
                    ' (5, 8365), (9, 857), (count, 65). Substring(0, 6) throws for a key line
                    ' shorter than six characters, which ends in the Catch with False.
                    If Val(ln4.Substring(0, 6)) >= 887960 And Val(ln4.Substring(0, 6)) < 900000 Then
                        ci1a = mdl_Functions.getScramblekey_2018(ln2a(0), 9, 5791)
                        ci1af = mdl_Functions.getScramblekey_2018(ln2a(1), 7, 412)
                        ci1afa = mdl_Functions.getScramblekey_2018(ln2a(2), NoofClient, 32)
                    ElseIf Val(ln4.Substring(0, 6)) >= 881900 And Val(ln4.Substring(0, 6)) < 883400 Then
                        ci1a = mdl_Functions.getScramblekey_2018(ln2a(0), 9, 5791)
                        ci1af = mdl_Functions.getScramblekey_2018(ln2a(1), 7, 412)
                        ci1afa = mdl_Functions.getScramblekey_2018(ln2a(2), NoofClient, 32)
                    ElseIf Val(ln4.Substring(0, 6)) >= 880800 And Val(ln4.Substring(0, 6)) < 881900 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 3, 8561)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 592)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 75)
                    ElseIf Val(ln4.Substring(0, 6)) >= 879900 And Val(ln4.Substring(0, 6)) < 880800 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 8, 4983)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 738)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 84)
                    ElseIf Val(ln4.Substring(0, 6)) >= 884800 And Val(ln4.Substring(0, 6)) < 887000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 7, 9716)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 884)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 73)
                    ElseIf Val(ln4.Substring(0, 6)) >= 887800 And Val(ln4.Substring(0, 6)) < 890000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 5, 8365)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 857)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 65)

                    End If
                    ' A prefix outside every range, such as 883500 or 887500, leaves ci1a, ci1af
                    ' and ci1afa as Nothing when they are combined here.
                    Dim w11 As String = mdl_Functions.generatingKey6Combo_2018(cd1, ci1a)
                    Dim w12 As String = mdl_Functions.generatingKey6Combo_2018(cd2, ci1af)
                    Dim w13 As String = mdl_Functions.generatingKey6Combo_2018(cd3, ci1afa)
                    If w11 Is Nothing Then
                        w11 = System.String.Empty
                    End If

                    ' Combo codes come from generatingKey6Combo_2018 instead of generatingKey, and
                    ' each part is compared with the third line after trimming.
                    If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then
                        Return True
                    End If
                End If
            End If

            Return False

        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettingsCombo2019-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the same check as RegistrySettingsCombo2019, with the same range table and constants,
    ''' against regGQSettingsTTTT.ini in the MySQL Settings folder. GetRegYearMU tries it first and
    ''' returns 2022 when it passes.
    ''' </summary>
    Private Function RegistrySettingsCombo2022() As Boolean
        Try
            RegistrySettingsCombo2022 = False
            If Len(GlobalMySqlDrivepath) = 0 Then
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If

            Dim RegPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim RegSettingPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsTTTT.ini"

            If Not System.IO.Directory.Exists(RegPath) Then
                System.IO.Directory.CreateDirectory(RegPath)
            End If
            Dim ln3, ln4, ln5 As String
            If System.IO.File.Exists(RegSettingPath) Then
                SR = New System.IO.StreamReader(RegSettingPath)

                ln4 = SR.ReadLine
                ln3 = SR.ReadLine
                ln5 = SR.ReadLine

                SR.Close()
                SR = Nothing
            Else
                Exit Function
            End If

            ' The key line is logged on every call that finds the file, before any of its content
            ' is checked.
            CreateLog("cdValue=" & ln4, "Dalc_Login", "RegistrySettingsCombo2022")
            NoofClient = mdl_Functions.getUserNoFromFileForCombo
            CreateLog(GlobalMySqlDrivepath & NoofClient, "Dalc_Login", "RegistrySettingsCombo2022")

            If Trim(ln5) = "" Or Trim(ln4) = "" Or Trim(ln5) = "---" Or Trim(ln4) = "---" Then
                Return False
            End If
            Dim ln1() As String = Split(ln3, "-", 6)
            Dim ln2 = Split(ln5, "-", 6)
            Dim ln2a = Split(ln4, "-", 6)

            Dim Keygen As String
            Try
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                    Try
                        Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch

                    End Try

                ElseIf IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                    Try
                        Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch

                    End Try
                Else
                    Keygen = mdl_Functions.makeString19Charlong("")
                End If
            Catch
            End Try
            Keygen = mdl_Functions.makeString19Charlong(Keygen)
            Dim cdMain1 As String = Mid(Keygen, 1, 6)
            Dim cdMain2 As String = Mid(Keygen, 7, 6)
            Dim cdMain3 As String = Mid(Keygen, 13, 6)
            Dim cd1 As String = mdl_Functions.getScramblekey_2018(cdMain1, 7, 0)
            Dim cd2 As String = mdl_Functions.getScramblekey_2018(cdMain2, 7, 0)
            Dim cd3 As String = mdl_Functions.getScramblekey_2018(cdMain3, 7, 0)
            If NoofClient <> Nothing Then
                If NoofClient > 0 Then
                    Dim ci1a, ci1af, ci1afa As String
                    ' This range table repeats the one in RegistrySettingsCombo2019; a change to
                    ' the key ranges must be made in each combo check that lists them.
                    If Val(ln4.Substring(0, 6)) >= 887960 And Val(ln4.Substring(0, 6)) < 900000 Then
                        ci1a = mdl_Functions.getScramblekey_2018(ln2a(0), 9, 5791)
                        ci1af = mdl_Functions.getScramblekey_2018(ln2a(1), 7, 412)
                        ci1afa = mdl_Functions.getScramblekey_2018(ln2a(2), NoofClient, 32)
                    ElseIf Val(ln4.Substring(0, 6)) >= 881900 And Val(ln4.Substring(0, 6)) < 883400 Then
                        ci1a = mdl_Functions.getScramblekey_2018(ln2a(0), 9, 5791)
                        ci1af = mdl_Functions.getScramblekey_2018(ln2a(1), 7, 412)
                        ci1afa = mdl_Functions.getScramblekey_2018(ln2a(2), NoofClient, 32)
                    ElseIf Val(ln4.Substring(0, 6)) >= 880800 And Val(ln4.Substring(0, 6)) < 881900 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 3, 8561)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 592)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 75)
                    ElseIf Val(ln4.Substring(0, 6)) >= 879900 And Val(ln4.Substring(0, 6)) < 880800 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 8, 4983)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 738)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 84)
                    ElseIf Val(ln4.Substring(0, 6)) >= 884800 And Val(ln4.Substring(0, 6)) < 887000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 7, 9716)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 884)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 73)
                    ElseIf Val(ln4.Substring(0, 6)) >= 887800 And Val(ln4.Substring(0, 6)) < 890000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 5, 8365)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 857)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 65)

                    End If
                    Dim w11 As String = mdl_Functions.generatingKey6Combo_2018(cd1, ci1a)
                    Dim w12 As String = mdl_Functions.generatingKey6Combo_2018(cd2, ci1af)
                    Dim w13 As String = mdl_Functions.generatingKey6Combo_2018(cd3, ci1afa)
                    If w11 Is Nothing Then
                        w11 = System.String.Empty
                    End If

                    If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then
                        Return True
                    End If
                End If
            End If

            Return False

        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettingsCombo2022-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Combo check for regGQSettingsENBM.ini in the MySQL Settings folder. It follows
    ''' RegistrySettingsCombo2019 but has no 887960 to 899999 branch, so its first branch is 881900
    ''' to 883399 and its last branch covers the full 887800 to 889999.
    ''' </summary>
    Private Function RegistrySettingsCombo2018() As Boolean
        Try
            RegistrySettingsCombo2018 = False
            If Len(GlobalMySqlDrivepath) = 0 Then
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If

            Dim RegPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim RegSettingPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsENBM.ini"

            If Not System.IO.Directory.Exists(RegPath) Then
                System.IO.Directory.CreateDirectory(RegPath)
            End If
            Dim ln3, ln4, ln5 As String
            If System.IO.File.Exists(RegSettingPath) Then
                SR = New System.IO.StreamReader(RegSettingPath)

                ln4 = SR.ReadLine
                ln3 = SR.ReadLine
                ln5 = SR.ReadLine

                SR.Close()
                SR = Nothing
            Else
                Exit Function
            End If

            ' Unlike the 2019 and 2022 combo checks, the key line is not logged here, only the
            ' drive and count.
            NoofClient = mdl_Functions.getUserNoFromFileForCombo
            CreateLog(GlobalMySqlDrivepath & NoofClient, "Dalc_Login", "RegistrySettingsCombo2018")

            If Trim(ln5) = "" Or Trim(ln4) = "" Or Trim(ln5) = "---" Or Trim(ln4) = "---" Then
                Return False
            End If
            Dim ln1() As String = Split(ln3, "-", 6)
            Dim ln2 = Split(ln5, "-", 6)
            Dim ln2a = Split(ln4, "-", 6)

            Dim Keygen As String
            Try
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                    Try
                        Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch

                    End Try

                ElseIf IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                    Try
                        Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch

                    End Try
                Else
                    Keygen = mdl_Functions.makeString19Charlong("")
                End If
            Catch
            End Try
            Keygen = mdl_Functions.makeString19Charlong(Keygen)
            Dim cdMain1 As String = Mid(Keygen, 1, 6)
            Dim cdMain2 As String = Mid(Keygen, 7, 6)
            Dim cdMain3 As String = Mid(Keygen, 13, 6)
            Dim cd1 As String = mdl_Functions.getScramblekey_2018(cdMain1, 7, 0)
            Dim cd2 As String = mdl_Functions.getScramblekey_2018(cdMain2, 7, 0)
            Dim cd3 As String = mdl_Functions.getScramblekey_2018(cdMain3, 7, 0)
            If NoofClient <> Nothing Then
                If NoofClient > 0 Then
                    Dim ci1a, ci1af, ci1afa As String
                    ' Without the wider first range, a prefix of 888000 falls to the 887800 branch
                    ' here and uses (5, 8365), (9, 857), (count, 65) rather than the
                    ' getScramblekey_2018 set.
                    If Val(ln4.Substring(0, 6)) >= 881900 And Val(ln4.Substring(0, 6)) < 883400 Then
                        ci1a = mdl_Functions.getScramblekey_2018(ln2a(0), 9, 5791)
                        ci1af = mdl_Functions.getScramblekey_2018(ln2a(1), 7, 412)
                        ci1afa = mdl_Functions.getScramblekey_2018(ln2a(2), NoofClient, 32)
                    ElseIf Val(ln4.Substring(0, 6)) >= 880800 And Val(ln4.Substring(0, 6)) < 881900 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 3, 8561)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 592)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 75)
                    ElseIf Val(ln4.Substring(0, 6)) >= 879900 And Val(ln4.Substring(0, 6)) < 880800 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 8, 4983)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 738)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 84)
                    ElseIf Val(ln4.Substring(0, 6)) >= 884800 And Val(ln4.Substring(0, 6)) < 887000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 7, 9716)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 884)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 73)
                    ElseIf Val(ln4.Substring(0, 6)) >= 887800 And Val(ln4.Substring(0, 6)) < 890000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 5, 8365)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 857)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 65)

                    End If
                    Dim w11 As String = mdl_Functions.generatingKey6Combo_2018(cd1, ci1a)
                    Dim w12 As String = mdl_Functions.generatingKey6Combo_2018(cd2, ci1af)
                    Dim w13 As String = mdl_Functions.generatingKey6Combo_2018(cd3, ci1afa)
                    If w11 Is Nothing Then
                        w11 = System.String.Empty
                    End If

                    If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then
                        Return True
                    End If
                End If
            End If

            Return False

        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettingsCombo2018-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Combo check for regGQSettingsSEBM.ini using the older scheme: the hash is padded to 16
    ''' characters with makeString16Charlong and cut into three 5-character pieces. The pieces are
    ''' scrambled with getScramblekeyNew6 and combined with generatingKey6Combo. Its range table
    ''' starts with 880800 to 883399 and uses getScramblekeyNew6 throughout.
    ''' </summary>
    Private Function RegistrySettingsCombo2017() As Boolean
        Try
            RegistrySettingsCombo2017 = False
            If Len(GlobalMySqlDrivepath) = 0 Then
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If

            Dim RegPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim RegSettingPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSEBM.ini"

            If Not System.IO.Directory.Exists(RegPath) Then
                System.IO.Directory.CreateDirectory(RegPath)
            End If
            Dim ln3, ln4, ln5 As String
            If System.IO.File.Exists(RegSettingPath) Then
                SR = New System.IO.StreamReader(RegSettingPath)

                ln4 = SR.ReadLine
                ln3 = SR.ReadLine
                ln5 = SR.ReadLine

                SR.Close()
                SR = Nothing
            Else
                Exit Function
            End If

            NoofClient = mdl_Functions.getUserNoFromFileForCombo

            If Trim(ln5) = "" Or Trim(ln4) = "" Or Trim(ln5) = "---" Or Trim(ln4) = "---" Then
                Return False
            End If
            Dim ln1() As String = Split(ln3, "-", 6)
            Dim ln2 = Split(ln5, "-", 6)
            Dim ln2a = Split(ln4, "-", 6)

            Dim Keygen As String
            Try
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                    Try
                        Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch ex As Exception

                    End Try

                ElseIf System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                    Try
                        Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch ex As Exception

                    End Try
                Else
                    Keygen = mdl_Functions.makeString16Charlong("")
                End If
            Catch ex As Exception

            End Try
            ' Padding is applied only when the trimmed hash is shorter than 16; a longer hash is
            ' used as is, and only its first 15 characters feed the pieces at 1, 6 and 11. If a
            ' library call threw and Keygen is Nothing, Trim throws and the outer Catch returns
            ' False.
            If Keygen.Trim.Length < 16 Then
                Keygen = mdl_Functions.makeString16Charlong(Keygen)
            End If
            Dim cdMain1 As String = Mid(Keygen, 1, 5)
            Dim cdMain2 As String = Mid(Keygen, 6, 5)
            Dim cdMain3 As String = Mid(Keygen, 11, 5)
            Dim cd1 As String = mdl_Functions.getScramblekeyNew6(cdMain1, 7, 0)
            Dim cd2 As String = mdl_Functions.getScramblekeyNew6(cdMain2, 7, 0)
            Dim cd3 As String = mdl_Functions.getScramblekeyNew6(cdMain3, 7, 0)
            If NoofClient <> Nothing Then
                If NoofClient > 0 Then
                    Dim ci1a, ci1af, ci1afa As String
                    ' Here one constant set covers 880800 to 883399, a range the 2018 and later
                    ' combo checks split at 881900.
                    If Val(ln4.Substring(0, 6)) >= 880800 And Val(ln4.Substring(0, 6)) < 883400 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 3, 8561)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 592)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 75)
                    ElseIf Val(ln4.Substring(0, 6)) >= 879900 And Val(ln4.Substring(0, 6)) < 880800 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 8, 4983)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 738)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 84)
                    ElseIf Val(ln4.Substring(0, 6)) >= 884800 And Val(ln4.Substring(0, 6)) < 887000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 7, 9716)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 884)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 73)
                    ElseIf Val(ln4.Substring(0, 6)) >= 887800 And Val(ln4.Substring(0, 6)) < 890000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 5, 8365)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 857)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 65)

                    End If
                    Dim w11 As String = mdl_Functions.generatingKey6Combo(cd1, ci1a)
                    Dim w12 As String = mdl_Functions.generatingKey6Combo(cd2, ci1af)
                    Dim w13 As String = mdl_Functions.generatingKey6Combo(cd3, ci1afa)
                    If w11 Is Nothing Then
                        w11 = System.String.Empty
                    End If

                    If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then
                        Return True
                    End If
                End If
            End If

            Return False

        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettingsCombo2017-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Combo check for regGQSettingsSSBM.ini using the 16-character, 5-piece scheme of
    ''' RegistrySettingsCombo2017, with three ranges, the first spanning 879900 to 883999.
    ''' </summary>
    Private Function RegistrySettingsCombo2016() As Boolean
        Try
            RegistrySettingsCombo2016 = False
            If Len(GlobalMySqlDrivepath) = 0 Then
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If
            Dim RegPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim RegSettingPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSSBM.ini"

            If Not System.IO.Directory.Exists(RegPath) Then
                System.IO.Directory.CreateDirectory(RegPath)
            End If
            Dim ln3, ln4, ln5 As String
            If System.IO.File.Exists(RegSettingPath) Then
                SR = New System.IO.StreamReader(RegSettingPath)

                ln4 = SR.ReadLine
                ln3 = SR.ReadLine
                ln5 = SR.ReadLine

                SR.Close()
                SR = Nothing
            Else
                Exit Function
            End If

            NoofClient = mdl_Functions.getUserNoFromFileForCombo

            If Trim(ln5) = "" Or Trim(ln4) = "" Or Trim(ln5) = "---" Or Trim(ln4) = "---" Then
                Return False
            End If
            Dim ln1() As String = Split(ln3, "-", 6)
            Dim ln2 = Split(ln5, "-", 6)
            Dim ln2a = Split(ln4, "-", 6)

            Dim Keygen As String
            Try
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                    Try
                        Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch ex As Exception

                    End Try

                ElseIf System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                    Try
                        Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch ex As Exception

                    End Try
                Else
                    Keygen = mdl_Functions.makeString16Charlong("")
                End If
            Catch ex As Exception

            End Try
            If Keygen.Trim.Length < 16 Then
                Keygen = mdl_Functions.makeString16Charlong(Keygen)
            End If
            Dim cdMain1 As String = Mid(Keygen, 1, 5)
            Dim cdMain2 As String = Mid(Keygen, 6, 5)
            Dim cdMain3 As String = Mid(Keygen, 11, 5)
            Dim cd1 As String = mdl_Functions.getScramblekeyNew6(cdMain1, 7, 0)
            Dim cd2 As String = mdl_Functions.getScramblekeyNew6(cdMain2, 7, 0)
            Dim cd3 As String = mdl_Functions.getScramblekeyNew6(cdMain3, 7, 0)
            If NoofClient <> Nothing Then
                If NoofClient > 0 Then
                    Dim ci1a, ci1af, ci1afa As String

                    ' Prefixes from 884000 to 884799 and from 887000 to 887799 match no branch
                    ' here.
                    If Val(ln4.Substring(0, 6)) >= 879900 And Val(ln4.Substring(0, 6)) < 884000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 8, 4983)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 738)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 84)
                    ElseIf Val(ln4.Substring(0, 6)) >= 884800 And Val(ln4.Substring(0, 6)) < 887000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 7, 9716)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 6, 884)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 73)
                    ElseIf Val(ln4.Substring(0, 6)) >= 887800 And Val(ln4.Substring(0, 6)) < 890000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 5, 8365)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 9, 857)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 65)

                    End If
                    Dim w11 As String = mdl_Functions.generatingKey6Combo(cd1, ci1a)
                    Dim w12 As String = mdl_Functions.generatingKey6Combo(cd2, ci1af)
                    Dim w13 As String = mdl_Functions.generatingKey6Combo(cd3, ci1afa)
                    If w11 Is Nothing Then
                        w11 = System.String.Empty
                    End If

                    If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then
                        Return True
                    End If
                End If
            End If

            Return False

        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettingsCombo2016-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Combo check for regGQSettingsFSBM.ini and the last combo check GetRegYearMU tries; it uses
    ''' the 16-character scheme of RegistrySettingsCombo2016 with its own three ranges and
    ''' constants.
    ''' </summary>
    Private Function RegistrySettingsCombo2015() As Boolean
        Try
            RegistrySettingsCombo2015 = False
            If Len(GlobalMySqlDrivepath) = 0 Then
                GlobalMySqlDrivepath = ReadMySqlPathDrive()
            End If

            Dim RegPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim RegSettingPath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsFSBM.ini"

            If Not System.IO.Directory.Exists(RegPath) Then
                System.IO.Directory.CreateDirectory(RegPath)
            End If
            Dim ln3, ln4, ln5 As String
            If System.IO.File.Exists(RegSettingPath) Then
                SR = New System.IO.StreamReader(RegSettingPath)

                ln4 = SR.ReadLine
                ln3 = SR.ReadLine
                ln5 = SR.ReadLine

                SR.Close()
                SR = Nothing
            Else
                Exit Function
            End If

            NoofClient = mdl_Functions.getUserNoFromFileForCombo

            If Trim(ln5) = "" Or Trim(ln4) = "" Or Trim(ln5) = "---" Or Trim(ln4) = "---" Then
                Return False
            End If
            Dim ln1() As String = Split(ln3, "-", 6)
            Dim ln2 = Split(ln5, "-", 6)
            Dim ln2a = Split(ln4, "-", 6)

            Dim Keygen As String
            Try
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then

                    Try
                        Keygen = New ExtExpress.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch ex As Exception

                    End Try

                ElseIf System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then

                    Try
                        Keygen = New Express.BasicAuth("BASIC_AUTH_KEY_PLACEHOLDER").getHashType
                    Catch ex As Exception

                    End Try
                Else
                    Keygen = mdl_Functions.makeString16Charlong("")
                End If
            Catch ex As Exception

            End Try
            If Keygen.Trim.Length < 16 Then
                Keygen = mdl_Functions.makeString16Charlong(Keygen)
            End If
            Dim cdMain1 As String = Mid(Keygen, 1, 5)
            Dim cdMain2 As String = Mid(Keygen, 6, 5)
            Dim cdMain3 As String = Mid(Keygen, 11, 5)
            Dim cd1 As String = mdl_Functions.getScramblekeyNew6(cdMain1, 7, 0)
            Dim cd2 As String = mdl_Functions.getScramblekeyNew6(cdMain2, 7, 0)
            Dim cd3 As String = mdl_Functions.getScramblekeyNew6(cdMain3, 7, 0)
            If NoofClient <> Nothing Then
                If NoofClient > 0 Then
                    Dim ci1a, ci1af, ci1afa As String

                    ' The ranges here are 879250 to 883999, 884200 to 886999 and 887300 to 889999;
                    ' for example, 885000 uses (5, 6543), (7, 279), (count, 44).
                    If Val(ln4.Substring(0, 6)) >= 879250 And Val(ln4.Substring(0, 6)) < 884000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 6, 2389)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 1, 359)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 25)
                    ElseIf Val(ln4.Substring(0, 6)) >= 884200 And Val(ln4.Substring(0, 6)) < 887000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 5, 6543)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 7, 279)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 44)

                    ElseIf Val(ln4.Substring(0, 6)) >= 887300 And Val(ln4.Substring(0, 6)) < 890000 Then
                        ci1a = mdl_Functions.getScramblekeyNew6(ln2a(0), 8, 6582)
                        ci1af = mdl_Functions.getScramblekeyNew6(ln2a(1), 7, 368)
                        ci1afa = mdl_Functions.getScramblekeyNew6(ln2a(2), NoofClient, 37)
                    End If
                    Dim w11 As String = mdl_Functions.generatingKey6Combo(cd1, ci1a)
                    Dim w12 As String = mdl_Functions.generatingKey6Combo(cd2, ci1af)
                    Dim w13 As String = mdl_Functions.generatingKey6Combo(cd3, ci1afa)
                    If w11 Is Nothing Then
                        w11 = System.String.Empty
                    End If

                    If Trim(w11) = Trim("" & ln2(0)) And Trim(w12 & System.String.Empty) = Trim("" & ln2(1)) And Trim(w13 & System.String.Empty) = Trim("" & ln2(2)) Then
                        Return True
                    End If
                End If
            End If

            Return False

        Catch ex As Exception
            Dim Msg As String = ex.Message
            Dim ModuleName As String = "Startup"
            Dim MethodName As String = "RegistrySettingsCombo2015-error"
            CreateLog(Msg, ModuleName, MethodName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a client may log in under the licensed user count. It resolves the MySQL
    ''' drive and reloads NoofUsers through FillClientList. It then admits ClientName, trimmed and
    ''' upper-cased, if it is already in ar_UsersNew, or adds it when fewer than NoofUsers names are
    ''' held. For example, with NoofUsers 3 and A and B admitted, C is added and D is then refused,
    ''' while A logging in again is accepted without using a slot.
    ''' </summary>
    Public Function IfValidClient(ByVal ClientName As String, ByVal IsCombo As Boolean) As Boolean
        ' check for no of users and client license
        GlobalMySqlDrivepath = ReadMySqlPathDrive()
        ' FillClientList sets NoofUsers. If it fails, the value from this instance's last
        ' successful load, or 0, is kept, and with 0 only names already in the list are accepted.
        FillClientList(IsCombo)
        If Not ar_UsersNew Is Nothing Then
            If ar_UsersNew.Contains(ClientName.Trim.ToUpper) Then
                Return True
            Else
                ' The count is taken from the Shared list, so clients admitted through other
                ' instances count against the limit.
                If ar_UsersNew.Count < NoofUsers Then
                    ar_UsersNew.Add(ClientName.Trim.ToUpper)
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            ar_UsersNew.Add(ClientName.Trim.ToUpper)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Frees a client's slot by removing its trimmed, upper-case name from ar_UsersNew so
    ''' IfValidClient can admit another; names not in the list are ignored. Matching ignores case
    ''' because both the stored names and the argument are upper-cased.
    ''' </summary>
    Public Sub RemoveClientName(ByVal SystemName As String)
        Dim lg As String
        Try
            If ar_UsersNew.Contains(SystemName.Trim.ToUpper) Then
                lg = SystemName.Trim.ToUpper & " Removing"
                CreateLog(lg, "DALC_Login", "RemoveClientName()")
                ar_UsersNew.Remove(SystemName.Trim.ToUpper)
            End If
        Catch ex As Exception
            lg = "Error : " & ex.Message.ToString
            CreateLog(lg, "DALC_Login", "RemoveClientName()")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the user-count XML, decrypting BackUP.enc from the MySQL Settings folder when it
    ''' exists and otherwise reading the plain BackUP.dll. It then sets NoofUsers from &lt;no&gt;
    ''' and refills ar_Users from the &lt;uln&gt; entries. Errors are logged, and if one happens
    ''' before &lt;no&gt; is read, NoofUsers keeps its previous value.
    ''' </summary>
    Private Sub FillClientList(ByVal IsCombo As Boolean)
        ar_Users = New ArrayList
        Dim F As String = ""
        Try
            ' Both branches build the same path; IsCombo matters only for the plain-file fallback
            ' below.
            If IsCombo = True Then
                F = Microsoft.VisualBasic.Left(GlobalMySqlDrivepath & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc"
            Else
                F = Microsoft.VisualBasic.Left(GlobalMySqlDrivepath & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc"
            End If
            Dim XMLD As New XmlDocument
            XMLD.XmlResolver = Nothing
            If System.IO.File.Exists(F) = True Then
                Dim DCode As String = ""
                ' The decryption key is the first 8 characters of the machine hash, chosen in the
                ' same order as in the validators: FExpress.dll first, then ExpressDisk.dll.
                If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\FExpress.dll") = True Then

                    Try
                        Dim arrParam(0) As String
                        arrParam(0) = "BASIC_AUTH_KEY_PLACEHOLDER"
                        DCode = Microsoft.VisualBasic.Left(New ExtExpress.BasicAuth(arrParam).getHashType, 8)
                    Catch ex As Exception

                    End Try


                ElseIf System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\ExpressDisk.dll") = True Then

                    Try
                        Dim arrParam(0) As String
                        arrParam(0) = "BASIC_AUTH_KEY_PLACEHOLDER"
                        DCode = Microsoft.VisualBasic.Left(New Express.BasicAuth(arrParam).getHashType, 8)
                    Catch ex As Exception

                    End Try

                Else
                    ' With neither library present, the key is the first 8 characters of the
                    ' padded empty string.
                    DCode = Microsoft.VisualBasic.Left(mdl_Functions.makeString16Charlong(""), 8)
                End If


                ' A second attempt is made when the first one gave an empty key, for example
                ' because the library call threw.
                If DCode.Trim.Length = 0 Then
                    If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\FExpress.dll") = True Then
                        Try
                            Dim arrParam(0) As String
                            arrParam(0) = "BASIC_AUTH_KEY_PLACEHOLDER"
                            DCode = Microsoft.VisualBasic.Left(New ExtExpress.BasicAuth(arrParam).getHashType, 8)
                        Catch ex As Exception

                        End Try
                    ElseIf System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\ExpressDisk.dll") = True Then
                        Try
                            Dim arrParam(0) As String
                            arrParam(0) = "BASIC_AUTH_KEY_PLACEHOLDER"
                            DCode = Microsoft.VisualBasic.Left(New Express.BasicAuth(arrParam).getHashType, 8)
                        Catch ex As Exception

                        End Try

                    End If
                End If
                ' Only the key length is logged, so a missing hash shows up in the log as a length
                ' of 0.
                CreateLog("DecCode length =" & DCode.Length, "DALC_Login", "FillClientList")
                XMLD.LoadXml(DecryptFile(F, DCode))
            Else
                If IsCombo = False Then
                    ' The plain fallback is Settings\BackUP.dll in the program folder for
                    ' non-combo installs and BackUP.dll in the MySQL Settings folder for combo
                    ' ones. SaveNoOfUser deletes that plain file after a successful encryption.
                    F = System.Windows.Forms.Application.StartupPath & "\Settings\BackUP.dll"
                Else
                    F = Microsoft.VisualBasic.Left(GlobalMySqlDrivepath & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.dll"
                End If
                XMLD.Load(F)
            End If
            Dim myNodeList As XmlNodeList = XMLD.GetElementsByTagName("uln")
            Dim myNodeList1 As XmlNodeList = XMLD.GetElementsByTagName("no")
            Dim i As Integer
            ' Val reads the leading number of <no>: "5" gives 5 and an empty element gives 0. A
            ' missing <no> makes Item(0) return Nothing, and reading its text throws into the
            ' Catch.
            NoofUsers = CInt(Val(myNodeList1.Item(0).InnerText))
            CreateLog("NoOfUser=" & NoofUsers, "DALC_Login", "FillClientList")
            ' Names are loaded only when the file lists no more names than the licence allows; for
            ' example, with <no>3</no> and four <uln> entries, ar_Users stays empty. A fresh
            ' skeleton has one empty <uln>, so ar_Users receives one empty string.
            If myNodeList.Count <= Val(myNodeList1.Item(0).InnerText) Then
                For i = 0 To myNodeList.Count - 1
                    ar_Users.Add(myNodeList.Item(i).InnerText.ToUpper())
                Next
            End If
        Catch ex As Exception
            CreateLog("Exception =" & ex.Message, "DALC_Login", "FillClientList")
        End Try
    End Sub
End Class
