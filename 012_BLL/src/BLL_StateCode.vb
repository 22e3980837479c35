''' <summary>
''' Fetches the state-code list through DALC.GetRemoteClassObject into a ByRef ArrayList, taking the
''' first element of the remote result. The work runs in a loop that repeats while Result is Retry,
''' and a connection failure leads to the retry-or-exit prompts.
''' </summary>
Public Class BLL_StateCode
    Inherits bll_UtilFunction
    'DataObject Declaration
    Dim Result As System.Windows.Forms.DialogResult

   
    Sub Getdata(ByRef alist_StateCode As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim Array As New ArrayList
                Try
                    Array = obj.DALC_GetDataStateCode(DatabaseName)
                Catch e As Exception
                    ' Rethrowing sends a SocketException to the retry prompt and other errors to
                    ' the message below, leaving the caller's list as it was.
                    Throw
                End Try
                Try
                    ' An empty or Nothing result throws here, and the error is swallowed.
                    alist_StateCode = Array(0)
                Catch ex As Exception

                End Try
                Exit Do
            Catch se As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                ' Resetting to None ends the loop after the message, so a stale Retry cannot
                ' re-run the fetch.
                Result = System.Windows.Forms.DialogResult.None
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub
End Class
