' Handles the registration form's file and key work: DES encryption and decryption of files keyed
' by an ASCII string, writing the entered key parts to settings files in a Settings folder beside
' the executable, moving focus on from full code boxes, and checking a CD key through a web
' service. The restore button checks the three CD key boxes before it enters the validation
' routine. That routine queries the service with the dashed key and compares the returned ID with
' the computer ID box. It then picks scramble arguments by the numeric range of the first key part
' and passes them, with the service results, to getHScramble_Service. The settings writers all
' read the same form fields (cdkey, txtCode, strReg) and write them in the same line order.
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Partial Friend Class frmRegistration
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Reads the whole input file into one in-memory buffer and writes it through a DES encryptor
	''' into the output file. Key and IV are both the ASCII bytes of sKey, so sKey must yield
	''' exactly 8 bytes, which is the DES key and block size. Any other length makes the Key setter
	''' throw, control lands in the Catch, and the output file is removed. Nothing is returned, so a
	''' failure shows only as a missing output file.
	''' </summary>
	Public Sub EncryptFile(ByVal sInputFilename As String, ByVal sOutputFilename As String, ByVal sKey As String)
        Try

            'Create the file streams to handle the input and output files.
            Dim fsInput As New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)
            ' The output file is opened before the key is applied, so a bad key still leaves a
            ' file behind, which the Catch block then deletes.
            Dim fsOutput As New FileStream(sOutputFilename, FileMode.OpenOrCreate, FileAccess.Write)

            'Create variables to help with read and write.
            Dim desProvider As New DESCryptoServiceProvider 'declare cryptographic service provider
            'set the key and the IV for the CryptoServiceProvider. The security of encryption relies on keeping the key secret.
            desProvider.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
            desProvider.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
            'use the method CreateEncryptor to encrypt the data.
            Dim desEncrypt As ICryptoTransform = desProvider.CreateEncryptor
            Dim cryptostream As New CryptoStream(fsOutput, desEncrypt, CryptoStreamMode.Write) 'provides the stream
            ' The upper bound is Length - 1, so the buffer holds exactly the file's bytes. An
            ' empty file gives bound -1, which is a zero-length array.
            Dim bytearrayinput(fsInput.Length - 1) As Byte 'holds the stream

            'read the input file and write to the cryptstream (and therefore encrypt)
            fsInput.Read(bytearrayinput, 0, bytearrayinput.Length)
            ' Ciphertext reaches fsOutput through the CryptoStream, and the last padded block is
            ' written only when that stream is closed. That is why it is closed before fsOutput.
            ' With the default PKCS7 padding a 20-byte input gives 24 bytes, an exact 16-byte
            ' input also gives 24, and an empty input gives one 8-byte block.
            cryptostream.Write(bytearrayinput, 0, bytearrayinput.Length)

            ' close everything
            cryptostream.Close()
            cryptostream = Nothing
            fsInput.Close()
            fsOutput.Close()
            fsOutput = Nothing

            desEncrypt = Nothing
            bytearrayinput = Nothing

        Catch ex As Exception
            'if an error occured, delete the partially encrypted output file.
            If File.Exists(sOutputFilename) Then
                ' Errors from the delete are swallowed so that the cleanup itself cannot raise a
                ' second exception out of the Catch.
                Try
                    File.Delete(sOutputFilename)
                Catch
                End Try
            End If
            If File.Exists(sOutputFilename) Then
                Try
                    File.Delete(sOutputFilename)
                Catch
                End Try
            End If
        End Try
    End Sub

	''' <summary>
	''' Reverses EncryptFile with the same mapping of sKey to Key and IV, and returns the plaintext
	''' as a string instead of writing a file. A StreamReader turns the decrypted bytes into text.
	''' Any failure is discarded and the empty string is returned, for example a key that is not 8
	''' ASCII bytes, a missing file, or bad padding. An empty result can therefore mean either empty
	''' plaintext or a failure.
	''' </summary>
	Public Function DecryptFile(ByVal sInputFilename As String, ByVal sKey As String) As String
        ' This is assigned only after ReadToEnd completes, so an exception partway through
        ' decryption still returns "".
        Dim sDecrypt As String = ""
        Try
            'create a new DES Service Provider
            Dim DES As New DESCryptoServiceProvider
            'set the key for the DES
            DES.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
            'set the IV
            DES.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
            'create a file stream for the stream to work on.
            Dim fsread As New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)
            ' In Read mode the CryptoStream decrypts as the reader pulls bytes from it, and it
            ' strips padding when the end of the file is reached.
            Dim desdencrypt As ICryptoTransform = DES.CreateDecryptor
            Dim cryptostream As New CryptoStream(fsread, desdencrypt, CryptoStreamMode.Read)
            'create the streams used for decryption
            Dim reader As New StreamReader(cryptostream)

            ' ReadToEnd drives the whole decryption; until this call nothing has been read from
            ' the file.
            sDecrypt = reader.ReadToEnd
            ' close everything
            fsread.Close()
            fsread.Dispose()
            fsread = Nothing
            reader.Close()
            desdencrypt = Nothing
            cryptostream.Close()
            cryptostream = Nothing

        Catch ex As Exception
        End Try
        Return sDecrypt
    End Function

    ''' <summary>
    ''' Writes three dash-joined lines to a settings file under the application's Settings folder,
    ''' creating the folder if needed: the CD key parts, the strReg values, then the txtCode parts.
    ''' For example, cdkey "832500", "12345" and "67890" give the first line "832500-12345-67890".
    ''' If the file already exists it is deleted and written; otherwise an empty file is created.
    ''' Either way the lines are then written again in ForWriting mode, which replaces the contents.
    ''' The file therefore ends holding one copy of the three lines. Errors are logged and are not
    ''' shown to the user.
    ''' </summary>
    Private Sub SaveRegistrySettings2223()

        Dim fso As Scripting.FileSystemObject
        Dim a As Scripting.TextStream
        Dim fileName As String
        Try
            fso = New Scripting.FileSystemObject
            ' FileSystemObject creates files but not missing folders, so the folder has to exist
            ' before the file calls below.
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            ' The target path is assigned only when systdspath.ini is present in the same Settings
            ' folder.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\systdspath.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsTTTT.ini"
            End If

            If fso.FileExists(fileName) Then
                fso.DeleteFile(fileName, True)
                ' DeleteFile with force True also removes a read-only file. ForWriting with create
                ' True then starts a new, empty file.
                a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
                a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)


                a.Close()
            Else
                ' This repeats the outer condition. The overwrite flag on CreateTextFile means an
                ' empty file is in place for the final write below.
                If fso.FileExists(fileName) = False Then
                    a = fso.CreateTextFile(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsTTTT.ini", True)
                    a.Close()
                End If
            End If

            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsTTTT.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsTTTT.ini"
            End If
            ' Whichever branch ran above, this write replaces the file's contents, so it decides
            ' the final state of the file.
            a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
            a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            a.Close()
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveRegistrySettings2223")
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same sequence and line layout as the previous method, but targets
    ''' regGQSettingsENBM.ini.
    ''' </summary>
    Private Sub SaveRegistrySettings2018()

        Dim fso As Scripting.FileSystemObject
        Dim a As Scripting.TextStream
        Dim fileName As String
        Try
            fso = New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\systdspath.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini"
            End If

            If fso.FileExists(fileName) Then
                fso.DeleteFile(fileName, True)
                a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
                a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)


                a.Close()
            Else
                If fso.FileExists(fileName) = False Then
                    a = fso.CreateTextFile(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini", True)
                    a.Close()
                End If
            End If

            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini"
            End If
            a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
            a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            a.Close()
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveRegistrySettings2018")
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same sequence and line layout, targeting regGQSettingsSEBM.ini.
    ''' </summary>
    Private Sub SaveRegistrySettings2017()

        Dim fso As Scripting.FileSystemObject
        Dim a As Scripting.TextStream
        Dim fileName As String
        Try
            fso = New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\systdspath.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSEBM.ini"
            End If

            If fso.FileExists(fileName) Then
                fso.DeleteFile(fileName, True)
                a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
                a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)


                a.Close()
            Else
                If fso.FileExists(fileName) = False Then
                    a = fso.CreateTextFile(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSEBM.ini", True)
                    a.Close()
                End If
            End If

            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSEBM.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSEBM.ini"
            End If
            a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
            a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            a.Close()
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveRegistrySettings2017")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same sequence and line layout, targeting regGQSettingsSSBM.ini.
    ''' </summary>
    Private Sub SaveRegistrySettings2016()

        Dim fso As Scripting.FileSystemObject
        Dim a As Scripting.TextStream
        Dim fileName As String
        Try
            fso = New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\systdspath.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSSBM.ini"
            End If

            If fso.FileExists(fileName) Then
                fso.DeleteFile(fileName, True)
                a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
                a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
                a.Close()
            Else
                If fso.FileExists(fileName) = False Then
                    a = fso.CreateTextFile(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSSBM.ini", True)
                    a.Close()
                End If
            End If

            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSSBM.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSSBM.ini"
            End If
            a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
            a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            a.Close()
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveRegistrySettings2016")
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same sequence, targeting regGQSettingsFSBM.ini, but both write paths add a
    ''' fourth line holding the trimmed txtuser text. For example, "  admin " is stored as "admin".
    ''' </summary>
    Private Sub SaveRegistrySettings2015()

        Dim fso As Scripting.FileSystemObject
        Dim a As Scripting.TextStream
        Dim fileName As String
        Try
            fso = New Scripting.FileSystemObject
            If fso.FolderExists(My.Application.Info.DirectoryPath & "\Settings") = False Then
                fso.CreateFolder(My.Application.Info.DirectoryPath & "\Settings")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\systdspath.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsFSBM.ini"
            End If

            If fso.FileExists(fileName) Then
                fso.DeleteFile(fileName, True)
                a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
                a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
                a.WriteLine(Trim(txtuser.Text))
                a.Close()
            Else
                If fso.FileExists(fileName) = False Then
                    a = fso.CreateTextFile(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsFSBM.ini", True)
                    a.Close()
                End If
            End If

            If fso.FileExists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsFSBM.ini") Then
                fileName = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsFSBM.ini"
            End If
            a = fso.OpenTextFile(fileName, Scripting.IOMode.ForWriting, True)
            a.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            a.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            a.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            a.WriteLine(Trim(txtuser.Text))
            a.Close()
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveRegistrySettings2015")
        End Try
    End Sub

    ''' <summary>
    ''' Once the box holds six or more characters, a simulated Tab moves focus to the next control
    ''' in the form's tab order. Typing a six-character segment therefore moves on by itself. Any
    ''' further change while the length is still six or more, such as pasting eight characters,
    ''' sends another Tab.
    ''' </summary>
    Private Sub txtCode1_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtCode1.TextChanged
        If Len(txtCode1.Text) >= 6 Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' The same six-character rule applies to the second code box.
    ''' </summary>
    Private Sub txtCode2_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtCode2.TextChanged
        If Len(txtCode2.Text) >= 6 Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' The same six-character rule applies to the third code box. Where focus goes next depends on
    ''' the form's tab order.
    ''' </summary>
    Private Sub txtCode3_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtCode3.TextChanged
        If Len(txtCode3.Text) >= 6 Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Each CD key box must hold at least five characters before the service is contacted. VB's And
    ''' evaluates all three length tests. For example, "12345", "6789" and "54321" fail on the
    ''' second box and only show the message.
    ''' </summary>
    Private Sub cmdrestore_Click(sender As System.Object, e As System.EventArgs) Handles cmdrestore.Click
        If Len(cdkey1.Text) >= 5 And Len(cdkey2.Text) >= 5 And Len(cdkey3.Text) >= 5 Then
            CheckRegistrationInformation()
        Else
            MsgBox("Please Insert Proper CD Key")
        End If

    End Sub
    ''' <summary>
    ''' Declared without As, so the function returns Object. No return value is ever assigned, so
    ''' the result is Nothing, and the caller does not use it. All the work is done through logging,
    ''' message boxes and the getHScramble_Service call.
    ''' </summary>
    Private Function CheckRegistrationInformation()
        Dim rlaiMain As String = ""
        Dim rlriMain As String = ""
        Dim rlnouMain As Short = 0
        Try

            CreateLog("Start", "frmRegistration", "CheckRegistrationInformation")
            ' The key is joined in the same dashed format that the settings writers store, e.g.
            ' "832500-12345-67890".
            Dim str As String = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
            Dim test As New com.lansavia.www.Service1
            ' The credentials travel in an AuthHeader object set on the proxy's AuthHeaderValue.
            ' This must happen before getManNew so that the header is sent with that call.
            Dim authentication As New com.lansavia.www.AuthHeader
            authentication.UserName = "<SERVICE_USERNAME>"
            authentication.Password = "<SERVICE_PASSWORD>"
            test.AuthHeaderValue = authentication
            Dim td As com.lansavia.www.todo
            ' A network or service error, or a Nothing result (which makes td.rlai throw), ends in
            ' the Catch. There it is only logged, and the user sees no message.
            td = test.getManNew(str)
            rlaiMain = td.rlai
            rlriMain = td.rlri

            rlnouMain = td.nou
            CreateLog(" cdkey = " & str, "frmRegistration", "CheckRegistrationInformation")
            ' These three checks only write log entries; none of them affects which path is taken
            ' later.
            If rlaiMain.Length > 0 Then
                CreateLog("ActKey_todo Found. ", "frmRegistration", "CheckRegistrationInformation")
            End If
            If rlriMain.Length > 0 Then
                CreateLog("RegID_todo Found.", "frmRegistration", "CheckRegistrationInformation")
            End If
            If rlnouMain > 0 Then
                CreateLog("NOU_todo Found. NOU_todo", "frmRegistration", "CheckRegistrationInformation")

            End If

            CreateLog("RegID_todo = " & rlriMain.Trim.ToUpper() & " ,New ID = " & txtCompID.Text.Trim.ToUpper, "frmRegistration", "CheckRegistrationInformation")

            ' The comparison ignores case and surrounding spaces, so " ab12 " matches "AB12". On a
            ' mismatch the function stops here, before any scramble call.
            If rlriMain.Trim.ToUpper <> txtCompID.Text.Trim.ToUpper Then
                MessageBox.Show("Your Registration ID not found.")
                Exit Function
            End If

            ' Val reads the leading number of the first key part, so "832500" gives 832500 and
            ' "abc" gives 0, which falls through to Else. Branches are tested top to bottom and
            ' the first match wins. Each lower bound is inclusive and each upper bound exclusive.
            ' A branch decides only which scramble function and which constant arguments are used,
            ' and every branch ends in getHScramble_Service.
            If Val(cdkey1.Text) >= 832000 And Val(cdkey1.Text) < 854999 Then
                CreateLog("MU 2018 Key Found.", "frmRegistration", "CheckRegistrationInformation")
                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 4, 6589)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 6, 555)
                ' For the third part, rlnouMain from the service is passed as the second argument
                ' instead of a fixed number.
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 5)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)
            ElseIf Val(cdkey1.Text) >= 282100 And Val(cdkey1.Text) < 300000 Then
                CreateLog("MU 2018 Key Found.", "frmRegistration", "CheckRegistrationInformation")
                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 4, 6589)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 6, 555)
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 5)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)
            ElseIf Val(cdkey1.Text) >= 280000 And Val(cdkey1.Text) < 282100 Then
                CreateLog("MU 2017 Key Found.", "frmRegistration", "CheckRegistrationInformation")
                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 4, 6576)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 6, 589)
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 5)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)
            ElseIf Val(cdkey1.Text) >= 196300 And Val(cdkey1.Text) < 200000 Then
                CreateLog("MU 2016 Key Found.", "frmRegistration", "CheckRegistrationInformation")
                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 3, 6578)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 5, 587)
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 5)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)
            ElseIf Val(cdkey1.Text) >= 194200 And Val(cdkey1.Text) < 196300 Then
                CreateLog("MU 2015 Key Found.", "frmRegistration", "CheckRegistrationInformation")
                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 3, 2596)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 1, 398)
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 4)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)
            ElseIf Val(cdkey1.Text) >= 192000 And Val(cdkey1.Text) < 194200 Then

                ' This branch and the next three write no log entry before scrambling.
                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 8, 2597)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 2, 399)
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 5)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)
            ElseIf Val(cdkey1.Text) >= 189000 And Val(cdkey1.Text) < 192000 Then

                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 9, 2596)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 3, 398)
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 4)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)
            ElseIf Val(cdkey1.Text) >= 185000 And Val(cdkey1.Text) < 189000 Then

                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 7, 2506)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 1, 198)
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 4)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)

            ElseIf Val(cdkey1.Text) >= 180000 And Val(cdkey1.Text) < 190000 Then


                ' This branch is reached only for 180000 to 184999, because 185000 to 191999 is
                ' already taken by the two branches above it.
                Dim scramble As String = getScramblekeyNew6(cdkey1.Text, 7, 2506)
                Dim scramble1 As String = getScramblekeyNew6(cdkey2.Text, 1, 198)
                Dim scramble2 As String = getScramblekeyNew6(cdkey3.Text, rlnouMain, 4)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)

            ElseIf Val(cdkey1.Text) >= 46500 And Val(cdkey1.Text) < 49000 Then
                ' Below 49000 the key parts go through getScramblekeyNew instead of
                ' getScramblekeyNew6.
                Dim scramble As String = getScramblekeyNew(cdkey1.Text, 2, 1119)
                Dim scramble1 As String = getScramblekeyNew(cdkey2.Text, 3, 832)
                Dim scramble2 As String = getScramblekeyNew(cdkey3.Text, rlnouMain, 7)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)

            ElseIf Val(cdkey1.Text) >= 45500 And Val(cdkey1.Text) < 46500 Then
                ' In this branch and the two after it, the third scramble uses a fixed 9 instead
                ' of rlnouMain. rlnouMain is still passed on to getHScramble_Service.
                Dim scramble As String = getScramblekeyNew(cdkey1.Text, 3, 5678)
                Dim scramble1 As String = getScramblekeyNew(cdkey2.Text, 5, 987)
                Dim scramble2 As String = getScramblekeyNew(cdkey3.Text, 9, 4)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)

            ElseIf Val(cdkey1.Text) >= 45100 And Val(cdkey1.Text) < 45500 Then
                Dim scramble As String = getScramblekeyNew(cdkey1.Text, 3, 5678)
                Dim scramble1 As String = getScramblekeyNew(cdkey2.Text, 5, 987)
                Dim scramble2 As String = getScramblekeyNew(cdkey3.Text, 9, 4)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)

            ElseIf Val(cdkey1.Text) >= 45000 And Val(cdkey1.Text) < 45100 Then
                Dim scramble As String = getScramblekeyNew(cdkey1.Text, 3, 1234)
                Dim scramble1 As String = getScramblekeyNew(cdkey2.Text, 5, 567)
                Dim scramble2 As String = getScramblekeyNew(cdkey3.Text, 9, 8)
                Call getHScramble_Service(scramble, scramble1, scramble2, rlaiMain, rlriMain, rlnouMain)

            Else
                ' This is reached for any value outside every range, e.g. 0 from non-numeric text,
                ' 600000, or 900000. Focus then returns to the first box for correction.
                MsgBox("Invalid CDkey")
                cdkey1.Focus()

            End If

        Catch ex As Exception
            ' Every exception in the routine is only logged. The form shows nothing, so the user
            ' sees no result.
            CreateLog("Exception = " & ex.Message, "frmRegistration", "CheckRegistrationInformation")
        End Try
    End Function
End Class
