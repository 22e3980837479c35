''' <summary>
''' Base of the BLL classes: the prompts that their retry loops show when the server can't be
''' reached or a remote call fails, and the exit that follows a refused retry.
''' </summary>
Public Class bll_UtilFunction

    ''' <summary>Retry tries the call again; Cancel leads to ShowMessageExit.</summary>
    Public Function ShowMessageSrvConn() As DialogResult
        Return MessageBox.Show("Unable to connect to the server." & vbNewLine & "Check that the server is running, then Retry.", "Server Connection", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
    End Function

    ''' <summary>Yes exits the application; No goes back to retrying.</summary>
    Public Function ShowMessageExit() As DialogResult
        Return MessageBox.Show("The server could not be reached. Do you want to exit the application?", "Exit", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    End Function

    Public Sub ExitApplication()
        Application.Exit()
    End Sub

    Public Sub ShowMessageError(ByVal ex As Exception, ByVal Caption As String)
        MessageBox.Show(ex.Message, Caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Class
