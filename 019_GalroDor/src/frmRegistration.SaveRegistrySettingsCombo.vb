' Saves the form's registration data to disk in two ways. Five year-specific methods write a
' four-line text record to a regGQSettings file in the MySQL Server 5.0 Settings folder, on the
' drive named by GlobalMySqlDrivepath. The record is built from the key, code and user textboxes
' and from strReg1 to strReg3. Each method then copies that record to a year-specific ITRSettings
' file and to three shared server ini files, but only where those files are missing. SaveNoOfUser
' stores a user count in a small XML file, encrypts it into BackUP.enc with EncryptFile and a key
' from GenrateDecryptCode, and then deletes the plain file; it needs the folder that
' MySQLSettingfolder creates to exist already.
Imports VB = Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports RegistrationCommn


Partial Friend Class frmRegistration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the 2022 record to regGQSettingsTTTT.ini and seeds ITRSettings 2022MU.ini and the
    ''' three shared server files from it. Any exception stops the remaining steps and is logged
    ''' with this method's name. Nothing is rethrown to the caller.
    ''' </summary>
    Private Sub SaveRegistrySettingsCombo2022()
        Try
            Dim fso As New Scripting.FileSystemObject
            ' Every path appends ":\..." to GlobalMySqlDrivepath, so it must hold a bare drive
            ' letter. For example "C" gives "C:\Program Files\MySQL\MySQL Server 5.0\Settings".
            Dim strfoldername As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim filepath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsTTTT.ini"
            Dim its As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ITRSettings 2022MU.ini"
            ' WEBMVATServer.ini, WEBDVATSERVER.ini and ServiceTaxServer.ini have the same paths in
            ' all five year methods. Whichever method creates them first decides their content,
            ' and later runs leave them unchanged.
            Dim webmvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBMVATServer.ini"
            Dim webdvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBDVATSERVER.ini"
            Dim webst As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ServiceTaxServer.ini"

            ' FSO CreateFolder makes only the last folder level. If a parent such as MySQL Server
            ' 5.0 is missing it raises an error, which goes to the Catch.
            If fso.FolderExists(strfoldername) = False Then
                fso.CreateFolder(strfoldername)
            End If
            If fso.FileExists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\systdspath.ini") Then
                filepath = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsTTTT.ini"
            End If

            If fso.FileExists(filepath) Then

                ' Force=True lets DeleteFile remove the file even when it is read-only, so that
                ' attribute cannot block the rewrite.
                fso.DeleteFile(filepath, True)

                Dim myfile As Scripting.TextStream
                Const ForReading As Integer = 1, ForWriting As Integer = 2

                ' Mode 2 is ForWriting, and create=True makes the file anew. OpenTextFile writes
                ' ASCII by default.
                myfile = fso.OpenTextFile(filepath, ForWriting, True)
                ' Each line joins three parts with hyphens. For example, cdkey1 "AB12", cdkey2
                ' "CD34" and cdkey3 "EF56" give "AB12-CD34-EF56". The next two lines follow the
                ' same pattern, and the fourth is the trimmed user name.
                myfile.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                myfile.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                myfile.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
                myfile.WriteLine(Trim(txtuser.Text))
                myfile.Close()
                ' CopyFile with overwrite False runs only when the target is missing. An existing
                ' ITRSettings file therefore keeps its earlier content, even though the record has
                ' just changed.
                If fso.FileExists(its) = False Then
                    fso.CopyFile(filepath, its, False)
                End If
                If fso.FileExists(webmvat) = False Then
                    fso.CopyFile(filepath, webmvat, False)
                End If
                If fso.FileExists(webdvat) = False Then
                    fso.CopyFile(filepath, webdvat, False)

                End If

                If fso.FileExists(webst) = False Then
                    fso.CopyFile(filepath, webst, False)
                End If


            ElseIf fso.FileExists(filepath) = False Then
                Dim myfile As Scripting.TextStream
                ' A missing record file is created empty here, with overwrite True and unicode
                ' False. The common write below then fills it.
                myfile = fso.CreateTextFile(filepath, True, False)
                myfile.Close()


            End If
            If fso.FileExists(filepath) Then
                filepath = filepath

            End If

            'Write in New File 

            Dim myfilenew As Scripting.TextStream

            ' This write runs after both branches. ForWriting truncates the file, so it ends up
            ' holding exactly the four record lines.
            myfilenew = fso.OpenTextFile(filepath, 2, True)
            myfilenew.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            myfilenew.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            myfilenew.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            myfilenew.WriteLine(Trim(txtuser.Text))
            myfilenew.Close()
            ' After the delete-and-rewrite branch these targets already exist. New copies are made
            ' here only when the record file was just created and a target is still missing.
            If fso.FileExists(its) = False Then
                fso.CopyFile(filepath, its, False)
            End If
            If fso.FileExists(webmvat) = False Then
                fso.CopyFile(filepath, webmvat, False)
            End If
            If fso.FileExists(webdvat) = False Then
                fso.CopyFile(filepath, webdvat, False)

            End If
            If fso.FileExists(webst) = False Then
                fso.CopyFile(filepath, webst, False)
            End If
        Catch ex As Exception
            ' Only the exception message is logged, tagged with the form and method name. The
            ' caller gets no sign that the save failed.
            CreateLog(ex.Message, "Registration", "SaveRegistrySettingsCombo2022")
        End Try


    End Sub

    ''' <summary>
    ''' Runs the same sequence as SaveRegistrySettingsCombo2022, but with regGQSettingsENBM.ini as
    ''' the record and ITRSettings 2018MU.ini as the year copy. If another year method has already
    ''' created the shared server files, they keep that method's record.
    ''' </summary>
    Private Sub SaveRegistrySettingsCombo2018()
        Try

            Dim fso As New Scripting.FileSystemObject
            Dim strfoldername As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim filepath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsENBM.ini"
            Dim its As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ITRSettings 2018MU.ini"
            Dim webmvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBMVATServer.ini"
            Dim webdvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBDVATSERVER.ini"
            Dim webst As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ServiceTaxServer.ini"

            ' The folder must exist before any FileExists, CreateTextFile or CopyFile call on the
            ' files inside it.
            If fso.FolderExists(strfoldername) = False Then
                fso.CreateFolder(strfoldername)

            End If

            If fso.FileExists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\systdspath.ini") Then
                filepath = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsENBM.ini"

            End If

            ' An existing record is deleted and rewritten at once, while a missing one is created
            ' empty. Both branches then reach the common write below.
            If fso.FileExists(filepath) Then

                fso.DeleteFile(filepath, True)

                Dim myfile As Scripting.TextStream
                Const ForReading As Integer = 1, ForWriting As Integer = 2
                ' ForWriting is declared inside this If block, so it is not visible after End If.
                ' That is why the later open uses the literal 2.
                myfile = fso.OpenTextFile(filepath, ForWriting, True)
                myfile.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                myfile.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                myfile.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
                myfile.WriteLine(Trim(txtuser.Text))
                myfile.Close()
                ' The year copy is made only once. After that, later saves update only the record
                ' file.
                If fso.FileExists(its) = False Then
                    fso.CopyFile(filepath, its, False)
                End If

                If fso.FileExists(webmvat) = False Then
                    fso.CopyFile(filepath, webmvat, False)
                End If

                If fso.FileExists(webdvat) = False Then
                    fso.CopyFile(filepath, webdvat, False)

                End If
                If fso.FileExists(webst) = False Then
                    fso.CopyFile(filepath, webst, False)
                End If

            ElseIf fso.FileExists(filepath) = False Then

                Dim myfile As Scripting.TextStream
                ' The record is created in ASCII with overwrite True. This runs only when the file
                ' was absent.
                myfile = fso.CreateTextFile(filepath, True, False)
                myfile.Close()

            End If
            If fso.FileExists(filepath) Then
                filepath = filepath
            End If

            'Write in New File 

            Dim myfilenew As Scripting.TextStream

            ' Mode 2 equals ForWriting and create=True. The file is truncated and rewritten
            ' whichever branch ran.
            myfilenew = fso.OpenTextFile(filepath, 2, True)
            myfilenew.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            myfilenew.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            myfilenew.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            myfilenew.WriteLine(Trim(txtuser.Text))
            myfilenew.Close()
            ' These copies run only for targets still missing, so the shared server files keep the
            ' content of whichever year method wrote them first.
            If fso.FileExists(its) = False Then
                fso.CopyFile(filepath, its, False)
            End If
            If fso.FileExists(webmvat) = False Then
                fso.CopyFile(filepath, webmvat, False)
            End If
            If fso.FileExists(webdvat) = False Then
                fso.CopyFile(filepath, webdvat, False)

            End If
            If fso.FileExists(webst) = False Then
                fso.CopyFile(filepath, webst, False)
            End If


        Catch ex As Exception
            ' The log entry names this year's method, which is how failures of the five
            ' near-identical methods are told apart.
            CreateLog(ex.Message, "Registration", "SaveRegistrySettingsCombo2018")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same sequence for 2017, with regGQSettingsSEBM.ini as the record and ITRSettings
    ''' 2017MU.ini as the year copy. The same drive-letter rule applies to GlobalMySqlDrivepath.
    ''' </summary>
    Private Sub SaveRegistrySettingsCombo2017()
        Try
            Dim fso As New Scripting.FileSystemObject
            Dim strfoldername As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim filepath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSEBM.ini"
            Dim its As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ITRSettings 2017MU.ini"
            Dim webmvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBMVATServer.ini"
            Dim webdvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBDVATSERVER.ini"
            Dim webst As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ServiceTaxServer.ini"

            ' CreateFolder fails if the parent MySQL Server 5.0 folder is absent, and that error
            ' sends the method to the Catch before any file is written.
            If fso.FolderExists(strfoldername) = False Then
                fso.CreateFolder(strfoldername)

            End If

            If fso.FileExists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\systdspath.ini") Then
                filepath = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSEBM.ini"

            End If

            If fso.FileExists(filepath) Then

                fso.DeleteFile(filepath, True)

                Dim myfile As Scripting.TextStream
                Const ForReading As Integer = 1, ForWriting As Integer = 2
                ' The four lines are written in order: key, strReg parts, code, user. Each of the
                ' first three joins its parts as part1-part2-part3.
                myfile = fso.OpenTextFile(filepath, ForWriting, True)
                myfile.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                myfile.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                myfile.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
                myfile.WriteLine(Trim(txtuser.Text))
                myfile.Close()
                If fso.FileExists(its) = False Then
                    fso.CopyFile(filepath, its, False)
                End If

                If fso.FileExists(webmvat) = False Then
                    fso.CopyFile(filepath, webmvat, False)
                End If

                If fso.FileExists(webdvat) = False Then
                    fso.CopyFile(filepath, webdvat, False)

                End If
                If fso.FileExists(webst) = False Then
                    fso.CopyFile(filepath, webst, False)
                End If

            ElseIf fso.FileExists(filepath) = False Then

                Dim myfile As Scripting.TextStream
                ' An empty file is created here so that the common write below has a file to open.
                myfile = fso.CreateTextFile(filepath, True, False)
                myfile.Close()

            End If
            If fso.FileExists(filepath) Then
                filepath = filepath
            End If

            'Write in New File 

            Dim myfilenew As Scripting.TextStream

            ' The record is rewritten in full here, so the file matches the current textbox values
            ' after either branch.
            myfilenew = fso.OpenTextFile(filepath, 2, True)
            myfilenew.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            myfilenew.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            myfilenew.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            myfilenew.WriteLine(Trim(txtuser.Text))
            myfilenew.Close()
            ' The year copy is seeded only if it is absent.
            If fso.FileExists(its) = False Then
                fso.CopyFile(filepath, its, False)
            End If
            If fso.FileExists(webmvat) = False Then
                fso.CopyFile(filepath, webmvat, False)
            End If
            If fso.FileExists(webdvat) = False Then
                fso.CopyFile(filepath, webdvat, False)

            End If
            If fso.FileExists(webst) = False Then
                fso.CopyFile(filepath, webst, False)
            End If


        Catch ex As Exception
            ' A failure is logged and then swallowed, so the form continues as if the save had
            ' finished.
            CreateLog(ex.Message, "Registration", "SaveRegistrySettingsCombo2017")
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same sequence for 2016, with regGQSettingsSSBM.ini as the record and ITRSettings
    ''' 2016MU.ini as the year copy.
    ''' </summary>
    Private Sub SaveRegistrySettingsCombo2016()
        Try
            Dim fso As New Scripting.FileSystemObject
            Dim strfoldername As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim filepath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSSBM.ini"
            Dim its As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ITRSettings 2016MU.ini"
            Dim webmvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBMVATServer.ini"
            Dim webdvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBDVATSERVER.ini"
            Dim webst As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ServiceTaxServer.ini"


            If fso.FolderExists(strfoldername) = False Then
                fso.CreateFolder(strfoldername)

            End If

            If fso.FileExists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\systdspath.ini") Then
                filepath = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSSBM.ini"

            End If

            ' The existing record is deleted first, so the rewrite does not depend on its old
            ' content or attributes.
            If fso.FileExists(filepath) Then

                fso.DeleteFile(filepath, True)

                Dim myfile As Scripting.TextStream
                Const ForReading As Integer = 1, ForWriting As Integer = 2
                ' The file is opened for writing with create=True, since the delete above has just
                ' removed it.
                myfile = fso.OpenTextFile(filepath, ForWriting, True)
                myfile.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                myfile.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                myfile.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
                myfile.WriteLine(Trim(txtuser.Text))
                myfile.Close()
                If fso.FileExists(its) = False Then
                    fso.CopyFile(filepath, its, False)
                End If

                If fso.FileExists(webmvat) = False Then
                    fso.CopyFile(filepath, webmvat, False)
                End If

                If fso.FileExists(webdvat) = False Then
                    fso.CopyFile(filepath, webdvat, False)

                End If
                If fso.FileExists(webst) = False Then
                    fso.CopyFile(filepath, webst, False)
                End If

            ElseIf fso.FileExists(filepath) = False Then

                Dim myfile As Scripting.TextStream
                ' The record file is created in ASCII to match the default format OpenTextFile
                ' uses for the later write.
                myfile = fso.CreateTextFile(filepath, True, False)
                myfile.Close()


            End If
            If fso.FileExists(filepath) Then
                filepath = filepath
            End If

            'Write in New File 

            Dim myfilenew As Scripting.TextStream

            ' The four record lines are written again with the same layout as the first branch.
            myfilenew = fso.OpenTextFile(filepath, 2, True)
            myfilenew.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            myfilenew.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            myfilenew.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            myfilenew.WriteLine(Trim(txtuser.Text))
            myfilenew.Close()
            ' Existing target files are never overwritten, so only missing ones receive this
            ' record.
            If fso.FileExists(its) = False Then
                fso.CopyFile(filepath, its, False)
            End If
            If fso.FileExists(webmvat) = False Then
                fso.CopyFile(filepath, webmvat, False)
            End If
            If fso.FileExists(webdvat) = False Then
                fso.CopyFile(filepath, webdvat, False)

            End If
            If fso.FileExists(webst) = False Then
                fso.CopyFile(filepath, webst, False)
            End If

        Catch ex As Exception
            ' Only ex.Message reaches CreateLog, along with this method's name.
            CreateLog(ex.Message, "Registration", "SaveRegistrySettingsCombo2016")
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same sequence for 2015, with regGQSettingsFSBM.ini as the record and ITRSettings
    ''' 2015MU.ini as the year copy.
    ''' </summary>
    Private Sub SaveRegistrySettingsCombo2015()
        Try
            Dim fso As New Scripting.FileSystemObject
            Dim strfoldername As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
            Dim filepath As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsFSBM.ini"
            Dim its As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ITRSettings 2015MU.ini"
            Dim webmvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBMVATServer.ini"
            Dim webdvat As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBDVATSERVER.ini"
            Dim webst As String = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\ServiceTaxServer.ini"


            If fso.FolderExists(strfoldername) = False Then
                fso.CreateFolder(strfoldername)

            End If

            If fso.FileExists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\systdspath.ini") Then
                filepath = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsFSBM.ini"

            End If

            ' When the record already exists, it is replaced and the copies are seeded before the
            ' common write runs.
            If fso.FileExists(filepath) Then

                fso.DeleteFile(filepath, True)

                Dim myfile As Scripting.TextStream
                Const ForReading As Integer = 1, ForWriting As Integer = 2
                ' ForWriting with create=True gives a fresh file after the delete above.
                myfile = fso.OpenTextFile(filepath, ForWriting, True)
                myfile.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
                myfile.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
                myfile.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
                myfile.WriteLine(Trim(txtuser.Text))
                myfile.Close()
                If fso.FileExists(its) = False Then
                    fso.CopyFile(filepath, its, False)
                End If

                If fso.FileExists(webmvat) = False Then
                    fso.CopyFile(filepath, webmvat, False)
                End If

                If fso.FileExists(webdvat) = False Then
                    fso.CopyFile(filepath, webdvat, False)

                End If
                If fso.FileExists(webst) = False Then
                    fso.CopyFile(filepath, webst, False)
                End If

            ElseIf fso.FileExists(filepath) = False Then

                Dim myfile As Scripting.TextStream
                ' With overwrite True and unicode False, an empty ASCII file is made that the
                ' write below fills.
                myfile = fso.CreateTextFile(filepath, True, False)
                myfile.Close()

            End If
            If fso.FileExists(filepath) Then
                filepath = filepath
            End If

            'Write in New File 

            Dim myfilenew As Scripting.TextStream

            ' The file is truncated and receives the four record lines whichever branch ran.
            myfilenew = fso.OpenTextFile(filepath, 2, True)
            myfilenew.WriteLine(cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text)
            myfilenew.WriteLine(strReg1 & "-" & strReg2 & "-" & strReg3)
            myfilenew.WriteLine(txtCode1.Text & "-" & txtCode2.Text & "-" & txtCode3.Text)
            myfilenew.WriteLine(Trim(txtuser.Text))
            myfilenew.Close()
            ' Each copy is conditional on its target being absent, so existing ITRSettings and
            ' server files keep their content.
            If fso.FileExists(its) = False Then
                fso.CopyFile(filepath, its, False)
            End If
            If fso.FileExists(webmvat) = False Then
                fso.CopyFile(filepath, webmvat, False)
            End If
            If fso.FileExists(webdvat) = False Then
                fso.CopyFile(filepath, webdvat, False)

            End If

            If fso.FileExists(webst) = False Then
                fso.CopyFile(filepath, webst, False)
            End If


        Catch ex As Exception
            ' Errors end in the log entry, and the caller sees no failure.
            CreateLog(ex.Message, "Registration", "SaveRegistrySettingsCombo2015")
        End Try

    End Sub


    ''' <summary>
    ''' Creates the settings folder that SaveNoOfUser writes into, using the TDSData subtree when
    ''' IsCombo is True. Directory.CreateDirectory builds every missing level and does nothing if
    ''' the folder already exists.
    ''' </summary>
    Public Sub MySQLSettingfolder()
        Dim strFilePath As String = ""
        If IsCombo Then
            ' VB.Left(..., 1) keeps only the first character, the drive letter, and drops the
            ' system32 suffix. For example, GlobalMySqlDrivepath "D" gives "D:\Program
            ' Files\MySQL\TDSData\MySQL Server 5.0\Settings".
            strFilePath = VB.Left(GlobalMySqlDrivepath & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\TDSData\MySQL Server 5.0\Settings"
        Else
            ' When GlobalMySqlDrivepath is a single letter, this is the same folder the year
            ' methods write their ini files to.
            strFilePath = VB.Left(GlobalMySqlDrivepath & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
        End If
        If Not System.IO.Directory.Exists(strFilePath) Then
            System.IO.Directory.CreateDirectory(strFilePath)
        End If
    End Sub
    ''' <summary>
    ''' Stores No in the no element of BackUP.dll, encrypts that file into BackUP.enc and deletes
    ''' the plain file. Because BackUP.dll is removed at the end, a later call usually starts again
    ''' from a new skeleton. Every error is swallowed.
    ''' </summary>
    Public Sub SaveNoOfUser(ByVal No As Integer)
        Dim strFilePath As String = ""
        ' The folder choice matches MySQLSettingfolder. StreamWriter throws if that folder does
        ' not exist, and the outer Catch hides the error.
        If IsCombo Then
            strFilePath = VB.Left(GlobalMySqlDrivepath & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\TDSData\MySQL Server 5.0\Settings"
        Else
            strFilePath = VB.Left(GlobalMySqlDrivepath & ":\WINDOWS\system32", 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
        End If

        Try
            If Not System.IO.File.Exists(strFilePath & "\BackUP.dll") Then
                Dim myDocument As String = ""
                ' StreamWriter writes UTF-8 by default. The skeleton holds an empty no element and
                ' a ul element with one empty uln child, which this method never fills.
                Dim mysw As New System.IO.StreamWriter(strFilePath & "\BackUP.dll")
                myDocument = "<root>" & vbNewLine
                myDocument = myDocument & "<no>" & "</no>" & vbNewLine
                myDocument = myDocument & "<ul>" & vbNewLine
                myDocument = myDocument & "<uln>" & "</uln>" & vbNewLine
                myDocument = myDocument & "</ul>" & vbNewLine
                myDocument = myDocument & "</root>"
                mysw.Write(myDocument)
                mysw.Close()
                mysw.Dispose()
            End If
            Dim doc As New System.Xml.XmlDocument
            ' With XmlResolver set to Nothing, Load does not fetch external DTDs or entities that
            ' the file refers to.
            doc.XmlResolver = Nothing
            doc.Load(strFilePath & "\BackUP.dll")
            ' SelectSingleNode returns Nothing when an existing BackUP.dll lacks root/no. The next
            ' line then throws, and the whole save is dropped silently.
            Dim root As System.Xml.XmlNode = doc.SelectSingleNode("root/no")
            ' For example, No = 5 makes the element <no>5</no> before the document is saved.
            root.InnerText = No.ToString

            doc.Save(strFilePath & "\BackUP.dll")

            Try
                ' The old BackUP.enc is removed before a new one is written. If FileInfo.Delete
                ' fails, the FSO retry with force=True also clears a read-only file, and a failure
                ' there is ignored.
                Dim fn As New System.IO.FileInfo(strFilePath & "\BackUP.enc")
                If fn.Exists Then
                    fn.Delete()
                End If
                fn = Nothing
            Catch ex As Exception
                Dim fso As New Scripting.FileSystemObject
                Try
                    fso.DeleteFile(strFilePath & "\BackUP.enc", True)
                    fso = Nothing
                Catch ex1 As Exception

                End Try

            End Try
            ' The key comes from GenrateDecryptCode on every call. If encryption throws, the outer
            ' Catch ends the method silently and the plain BackUP.dll stays on disk.
            EncryptFile(strFilePath & "\BackUP.dll", strFilePath & "\BackUP.enc", GenrateDecryptCode())
            Try
                ' Deleting the plain file leaves only BackUP.enc on disk, using the same two-step
                ' delete as above. If this step fails, BackUP.dll remains.
                Dim fn As New System.IO.FileInfo(strFilePath & "\BackUP.dll")
                If fn.Exists Then
                    fn.Delete()
                End If
                fn = Nothing
            Catch ex As Exception
                Dim fso As New Scripting.FileSystemObject
                Try
                    fso.DeleteFile(strFilePath & "\BackUP.dll", True)
                    fso = Nothing
                Catch ex1 As Exception

                End Try
            End Try
        Catch ex As Exception

        End Try
    End Sub

End Class
