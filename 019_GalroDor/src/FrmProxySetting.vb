''' <summary>
''' Proxy for the live update and the web service: saved in Proxy.xml beside the program
''' (Proxy/Name, Port, Uname, Pwd), the file that getproxySetting reads.
''' </summary>
Public Class FrmProxySetting

    ''' <summary>
    ''' The fields are filled from the same Proxy.xml that Save writes, so reopening the form shows
    ''' the saved proxy.
    ''' </summary>
    Private Sub FrmProxySetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim name As String = "", uname As String = "", pwd As String = ""
        Dim port As Integer
        getproxySetting(Application.StartupPath, name, port, uname, pwd)
        txtName.Text = name
        ' getproxySetting returns 0 when there is no usable port, so 0 is shown as an empty box
        ' rather than "0".
        txtPort.Text = IIf(port > 0, port.ToString, "")
        txtUser.Text = uname
        txtPassword.Text = pwd
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' An empty port is allowed: it is saved as an empty Port tag, which is read back as 0.
        ' Only non-empty, non-numeric text is refused.
        If txtPort.Text.Trim.Length > 0 AndAlso Not IsNumeric(txtPort.Text.Trim) Then
            MsgBox("Please enter a numeric port.", MsgBoxStyle.Information, "Proxy Setting")
            txtPort.Focus()
            Exit Sub
        End If
        Try
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement("Proxy")
            doc.AppendChild(root)
            root.AppendChild(doc.CreateElement("Name")).InnerText = txtName.Text.Trim
            root.AppendChild(doc.CreateElement("Port")).InnerText = txtPort.Text.Trim
            root.AppendChild(doc.CreateElement("Uname")).InnerText = txtUser.Text.Trim
            ' The password is saved untrimmed, unlike the other fields, so leading and trailing
            ' spaces are kept.
            root.AppendChild(doc.CreateElement("Pwd")).InnerText = txtPassword.Text
            doc.Save(Application.StartupPath & "\Proxy.xml")
            ' The form closes only after a successful save. On failure it stays open with the
            ' values still entered.
            Me.Close()
        Catch ex As Exception
            CreateLog(ex.Message, "FrmProxySetting", "btnSave_Click")
            MsgBox("Proxy setting could not be saved.", MsgBoxStyle.Critical, "Proxy Setting")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
