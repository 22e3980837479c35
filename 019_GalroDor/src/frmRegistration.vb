' Drives the product registration dialog, which shows a computer identifier and collects a
' four-part key plus the user's contact details. On load it prepares support files, fills
' txtCompID from BasicAuth.getHashType and splits a 20-character form of that identifier into the
' five-character groups strReg1 to strReg4. When IsFloppy is True, the key fields are hidden and
' the contact fields are filled from userInfo.txt in the system folder. The key boxes filter
' keystrokes and move focus forward once six characters are typed. Cancel may delete FExpress.dll
' and then ends the whole application, and OK hands off to OK_Button.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports ExtExpress
Partial Friend Class frmRegistration
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' cdkey1 to cdkey4 hold the four key groups; only the first three have keystroke filters and
    ''' auto-advance handlers in this class.
    ''' </summary>
    Public WithEvents cdkey1 As System.Windows.Forms.TextBox
    Public WithEvents txtName As System.Windows.Forms.TextBox
    Public WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Public WithEvents txtAddress As System.Windows.Forms.TextBox
    Public WithEvents txtState As System.Windows.Forms.TextBox
    Public WithEvents txtPin As System.Windows.Forms.TextBox
    Public WithEvents txtTelephone As System.Windows.Forms.TextBox
    Public WithEvents txtEmail As System.Windows.Forms.TextBox
    Public WithEvents txtCity As System.Windows.Forms.TextBox
    Public WithEvents txtPhone1 As System.Windows.Forms.TextBox
    Public WithEvents txtMobileNo As System.Windows.Forms.TextBox
    Public WithEvents txtFax As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Shows the identifier that the Load handler fills from BasicAuth.getHashType.
    ''' </summary>
    Public WithEvents txtCompID As System.Windows.Forms.TextBox
    Public WithEvents txtCode1 As System.Windows.Forms.TextBox
    Public WithEvents txtCode2 As System.Windows.Forms.TextBox
    Public WithEvents txtCode3 As System.Windows.Forms.TextBox
    Public WithEvents cdkey3 As System.Windows.Forms.TextBox
    Public WithEvents cdkey2 As System.Windows.Forms.TextBox
    Public WithEvents cdkey4 As System.Windows.Forms.TextBox
    Public WithEvents txtCode4 As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents lblForFloppy As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents cmdrestore As System.Windows.Forms.Button
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Label19 As System.Windows.Forms.Label
#End Region 
    ''' <summary>
    ''' Class-level FileSystemObject used by the Load handler; Copysetting and Label14_Click declare
    ''' their own local fs instead of using this one.
    ''' </summary>
    Dim fs As Scripting.FileSystemObject
    ''' <summary>
    ''' Reader for userInfo.txt, opened only in floppy mode.
    ''' </summary>
    Dim ts As Scripting.TextStream
    ''' <summary>
    ''' Last five-character group of the identifier; strReg1 to strReg3 are not declared in this
    ''' class and are shared with other code.
    ''' </summary>
    Dim strReg4 As String

    ''' <summary>
    ''' FExpress.dll is deleted only when none of the five settings files (FSBM, SSBM, SEBM, ENBM,
    ''' NTBM) exists in either the folder built from GlobalMySqlDrivepath or the application's
    ''' Settings folder, and the DLL itself is present. If any one of those ten files exists, the
    ''' DLL is kept.
    ''' </summary>
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        If (Not File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsFSBM.ini") And Not File.Exists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsFSBM.ini")) _
            And ((Not File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSSBM.ini") And Not File.Exists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSSBM.ini"))) _
            And ((Not File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsSEBM.ini") And Not File.Exists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsSEBM.ini"))) _
            And ((Not File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsENBM.ini") And Not File.Exists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini"))) _
            And ((Not File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsNTBM.ini") And Not File.Exists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsNTBM.ini"))) _
            AndAlso File.Exists(Application.StartupPath & "\FExpress.dll") Then

            Try
                File.Delete(Application.StartupPath & "\FExpress.dll")
                ' Waits five seconds after the delete; a failed delete is ignored and the wait is
                ' skipped.
                System.Threading.Thread.Sleep(5000)
            Catch
            End Try
        End If

        ' Close is followed by End, so cancelling terminates the whole application rather than
        ' returning to a caller.
        Me.Close()
        End
    End Sub
    Private Sub cdkey1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cdkey1.LostFocus
        ' Val turns the text into a number and Val("") gives 0, so the key is accepted only inside
        ' 189000-200000, 280000-300000 or 832000-854999. For example, 190500 passes and 500000
        ' fails.
        If Not ((Val(cdkey1.Text) >= 189000 And Val(cdkey1.Text) <= 200000) Or (Val(cdkey1.Text) >= 280000 And Val(cdkey1.Text) <= 300000) Or (Val(cdkey1.Text) >= 832000 And Val(cdkey1.Text) <= 854999)) Then ''added 189000 to 200000 and 280000 to 300000 as key ranges
            ' The warning is skipped when the first three key boxes are all empty, so leaving the
            ' dialog untouched does not raise an error.
            If Not (cdkey1.Text = "" And cdkey2.Text = "" And cdkey3.Text = "") Then
                MsgBox("Invalid Key", MsgBoxStyle.Critical)
            End If
        End If

    End Sub
    Private Sub cdkey1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cdkey1.TextChanged
        ' After the sixth character is entered, a Tab keystroke moves focus to the next control,
        ' so the user can type the key groups straight through.
        If Len(cdkey1.Text) >= 6 Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub cdkey1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cdkey1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Allows the digits 0 to 9 and backspace (8); any other character is set to 0 and
        ' swallowed.
        If Not (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) AndAlso Not (KeyAscii = Asc("4") Or KeyAscii = 8) Then KeyAscii = 0
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub cdkey2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cdkey2.TextChanged
        If Len(cdkey2.Text) >= 6 Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub cdkey2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cdkey2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' The second group accepts upper- and lower-case letters, backspace and only the digits 4
        ' and 0. Any other digit or symbol is rejected.
        If Not (KeyAscii >= Asc("a") And KeyAscii <= Asc("z")) AndAlso Not (KeyAscii >= Asc("A") And KeyAscii <= Asc("Z")) AndAlso Not (KeyAscii = Asc("4") Or KeyAscii = 8 Or KeyAscii = Asc("0")) Then KeyAscii = 0
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub cdkey3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cdkey3.TextChanged
        If Len(cdkey3.Text) >= 6 Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub cdkey3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cdkey3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Uses the same digits-and-backspace rule as the first key group.
        If Not (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) AndAlso Not (KeyAscii = Asc("4") Or KeyAscii = 8) Then KeyAscii = 0
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub frmRegistration_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter (13) is turned into a Tab so it moves between fields. Lower-case ASCII letters are
        ' shifted by 32 to upper case, for example 'a' (97) becomes 'A' (65).
        If KeyAscii = 13 Then
            SendKeys.Send("{TAB}")
        ElseIf KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
            KeyAscii = KeyAscii - 32
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Makes sure Application.StartupPath has a Settings folder and copies regGQSettingsTEBM.ini
    ''' into it from the application directory when it is missing there. An existing copy is never
    ''' overwritten. The function returns True unless the folder or file operations throw, in which
    ''' case it returns False.
    ''' </summary>
    Private Function Copysetting() As Boolean
        Copysetting = False
        Try
            Dim sourcePath As String
            Dim fs As Scripting.FileSystemObject
            sourcePath = Application.StartupPath
            fs = New Scripting.FileSystemObject
            If fs.FolderExists(sourcePath & "\Settings") = False Then
                fs.CreateFolder(sourcePath & "\Settings")
            End If
            If fs.FileExists(sourcePath & "\Settings\regGQSettingsTEBM.ini") = False Then
                If fs.FileExists(My.Application.Info.DirectoryPath & "\settings\regGQSettingsTEBM.ini") Then
                    fs.CopyFile(My.Application.Info.DirectoryPath & "\settings\regGQSettingsTEBM.ini", sourcePath & "\Settings\regGQSettingsTEBM.ini", True)
                End If
            End If
            fs = Nothing
            Copysetting = True
        Catch ex As Exception
            Copysetting = False
            fs = Nothing
        End Try

    End Function

    Private Sub frmRegistration_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Dim strCompID As String
            Try
                ' Copies Smartvsd.vxd into an Iosubsys folder under the system folder, creating
                ' the folder if needed. Any failure is logged under "Registration Smartvsd" and
                ' loading continues.
                If fs.FileExists(fs.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path & "\Iosubsys\Smartvsd.vxd") = False Then
                    If fs.FolderExists(fs.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path & "\Iosubsys\") = False Then
                        fs.CreateFolder(fs.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path & "\Iosubsys\")
                    End If

                    If fs.FileExists(My.Application.Info.DirectoryPath & "\Smartvsd.vxd") = True Then
                        fs.CopyFile(My.Application.Info.DirectoryPath & "\Smartvsd.vxd", fs.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path & "\Iosubsys\", True)
                    End If
                End If
            Catch ex As Exception
                CreateLog(ex.Message, "Registration Smartvsd", "Form-Load")
            End Try
            'copy Excel part here()
            Regexceldll()
            Copysetting()

            Try
                ' Creates FExpress.dll as an empty file when it is absent, and closes the returned
                ' stream at once so the file is not left locked.
                If Not File.Exists(Application.StartupPath & "\FExpress.dll") Then File.Create(Application.StartupPath & "\FExpress.dll").Close()
                If File.Exists(Application.StartupPath & "\FExpress.dll") Then
                    Try
                        Dim keySeperation() As String
                        Dim EA As BasicAuth
                        ' BasicAuth is built from a one-element array holding a fixed key string.
                        ' If construction or getHashType throws, txtCompID keeps its previous
                        ' text.
                        ReDim keySeperation(0)
                        keySeperation(0) = "YOUR_HASH_KEY"
                        EA = New BasicAuth(keySeperation)
                        Me.txtCompID.Text = EA.getHashType
                    Catch ex As Exception
                    End Try
                End If
            Catch Ex As Exception
            End Try


            ' The identifier is normalised to 20 characters so that the four Mid calls below each
            ' take five characters: positions 1-5, 6-10, 11-15 and 16-20.
            strCompID = makeString20Charlong(txtCompID.Text)

            strReg1 = VB.Mid(strCompID, 1, 1 * 5)
            strReg2 = VB.Mid(strCompID, 6, 1 * 5)
            strReg3 = VB.Mid(strCompID, 11, 1 * 5)
            strReg4 = VB.Mid(strCompID, 16, 1 * 5)
            If IsFloppy = True Then
                ' In floppy mode the groups are recomputed from fnTextToNumber's result,
                ' overwriting the values taken just above.
                strCompID = fnTextToNumber(txtCompID.Text)
                strReg1 = VB.Mid(strCompID, 1, 1 * 5)
                strReg2 = VB.Mid(strCompID, 6, 1 * 5)
                strReg3 = VB.Mid(strCompID, 11, 1 * 5)
                strReg4 = VB.Mid(strCompID, 16, 1 * 5)

                txtCode1.Visible = False
                txtCode2.Visible = False
                txtCode3.Visible = False
                txtCode4.Visible = False

                cdkey1.Visible = False
                cdkey2.Visible = False
                cdkey3.Visible = False
                cdkey4.Visible = False
                txtCompID.Visible = False
                Label8.Visible = False
                Label9.Visible = False
                Label10.Visible = False
                Label11.Visible = False
                lblForFloppy.Visible = True
                ' lblForFloppy is moved to where Label11 sat, so it appears in place of the hidden
                ' key area.
                lblForFloppy.Top = Label11.Top

                fs.GetFile(fs.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path & "\userInfo.txt")
                If fs.FileExists(fs.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path & "\userInfo.txt") Then
                    ' userInfo.txt is read one line per field in a fixed order: name, company,
                    ' address, city, state, pin, telephone, second phone, mobile, fax, email.
                    ts = fs.OpenTextFile(fs.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path & "\userInfo.txt", Scripting.IOMode.ForReading, False, Scripting.Tristate.TristateFalse)
                    txtName.Text = ts.ReadLine
                    txtCompanyName.Text = ts.ReadLine
                    txtAddress.Text = ts.ReadLine
                    txtCity.Text = ts.ReadLine
                    txtState.Text = ts.ReadLine
                    txtPin.Text = ts.ReadLine
                    txtTelephone.Text = ts.ReadLine
                    txtPhone1.Text = ts.ReadLine
                    txtMobileNo.Text = ts.ReadLine
                    txtFax.Text = ts.ReadLine
                    txtEmail.Text = ts.ReadLine

                End If
            Else
                Label11.Visible = True
                Label12.Visible = True
            End If
        Catch Ex As Exception
            ' Any error not caught by the inner blocks ends the rest of the load steps and is
            ' logged under "Registration".
            CreateLog(Ex.Message, "Registration", "Form-Load")
        End Try

    End Sub
    Private Sub frmRegistration_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub Label11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label11.Click

    End Sub
    ''' <summary>
    ''' Label12_Click and Label13_Click have no Handles clause, so these declarations do not attach
    ''' them to any control.
    ''' </summary>
    Private Sub Label12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub
    Private Sub Label13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub Label14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label14.Click
        Try
            ' Calls OpenWebsite, then uses Shell to launch testing.html from the application
            ' directory maximized with focus. x receives Shell's process ID, and any error from
            ' either step is ignored.
            Call OpenWebsite()

            Dim x As Double
            Dim fs As Scripting.FileSystemObject = New Scripting.FileSystemObjectClass
            fs.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder)

            x = Shell(My.Application.Info.DirectoryPath + "\testing.html", vbMaximizedFocus)
        Catch Ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' All validation and saving on OK is delegated to OK_Button.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Call OK_Button()
    End Sub
End Class
