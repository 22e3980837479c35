''' <summary>
''' Asks for the drive that holds (or is to hold) the MySQL server and saves it in
''' Config\MySqlPathDrive.xml, the file ReadMySqlPathDrive reads.
''' </summary>
Public Class Frm_DriveList
    Private Mode As String = ""

    ''' <summary>"Exists": MySQL is installed and its drive was not found; otherwise a drive is chosen for a new install.</summary>
    Public Sub Start(ByVal strMode As String)
        Mode = strMode
    End Sub

    Private Sub Frm_DriveList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Mode = "Exists" Then
            lblMessage.Text = "Select the drive where MySQL is installed."
        Else
            lblMessage.Text = "Select the drive for the MySQL server."
        End If
        cboDrive.Items.Clear()
        For Each d As DriveInfo In My.Computer.FileSystem.Drives
            Dim letter As String = Strings.Left(d.Name.Trim.ToUpper, 1)
            If Not cboDrive.Items.Contains(letter) Then cboDrive.Items.Add(letter)
        Next
        If cboDrive.Items.Count > 0 Then cboDrive.SelectedIndex = 0
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If cboDrive.Text.Trim.Length = 0 Then
            MsgBox("Please select a drive.", MsgBoxStyle.Information, "TDS Server")
            Exit Sub
        End If
        Try
            If Not Directory.Exists(Application.StartupPath & "\Config") Then Directory.CreateDirectory(Application.StartupPath & "\Config")
            Dim xml As String = "<WEBETAX>" & vbCrLf & "<MYSQL>" & cboDrive.Text.Trim & "</MYSQL>" & vbCrLf & "</WEBETAX>"
            File.WriteAllText(Application.StartupPath & "\Config\MySqlPathDrive.xml", xml)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "Frm_DriveList", "btnOK_Click")
        End Try
    End Sub
End Class
