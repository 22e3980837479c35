' Passes queries and connection tests for external databases to the remote data layer, each
' described by a database type and a connection string. Each method splits errors in its inner
' Catch. A socket error is rethrown to the outer handler, which asks the user to retry, keep
' trying or exit. Any other error is handled on the spot: the two query methods show it and return
' Nothing, and TestConnection turns it into its return text.
Imports System.Windows.Forms
Public Class BLL_CommonConnection
    Inherits bll_UtilFunction
    Dim Result As DialogResult
    ''' <summary>
    ''' parameter, FYear and DatabaseComp_Main are forwarded unchanged; nothing is checked or built
    ''' from them here.
    ''' </summary>
    Public Function GetDataFromOthersForCompanyList(ByVal DatabaseType As String, ByVal ConnectionString As String, ByVal parameter() As String, ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As DataSet
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Try
                    ' Returns the data layer's DataSet directly. A socket error goes to the retry
                    ' prompt; any other error is shown, the loop exits and the function returns Nothing.
                    Return obj.GetDataFromOthersForCompanyList(DatabaseType, ConnectionString, parameter, FYear, DatabaseComp_Main)
                Catch ex As Exception
                    ' Rethrowing only socket errors keeps the retry prompt for lost connections.
                    ' Other failures are handled in this block and do not reach the outer
                    ' handlers.
                    If TypeOf ex Is Net.Sockets.SocketException Then Throw
                    ShowMessageError(ex, "GetDataFromOthersForCompanyList")
                End Try
                ' Reached only after a non-socket error has been shown, so the loop ends without a
                ' return value.
                Exit Do
            Catch objError As Net.Sockets.SocketException
                ' Retry here, or No on the exit prompt that follows Cancel, makes the loop call
                ' the server again with a new remote object.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then Result = Windows.Forms.DialogResult.Retry _
                    Else ExitApplication()
                End If
            Catch ex As Exception
                ShowMessageError(ex, "GetDataFromOthersForCompanyList")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function


    ''' <summary>
    ''' Same flow as GetDataFromOthersForCompanyList, but it calls the data layer's
    ''' GetDataFromOthers.
    ''' </summary>
    Public Function GetDataFromOthers(ByVal DatabaseType As String, ByVal ConnectionString As String, ByVal parameter() As String, ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As DataSet
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject

                Try
                    Return obj.GetDataFromOthers(DatabaseType, ConnectionString, parameter, FYear, DatabaseComp_Main)
                Catch ex As Exception
                    If TypeOf ex Is Net.Sockets.SocketException Then Throw
                    ShowMessageError(ex, "GetDataFromOthers")
                End Try
                Exit Do
            Catch objError As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then Result = Windows.Forms.DialogResult.Retry _
                    Else ExitApplication()
                End If
            Catch ex As Exception
                ShowMessageError(ex, "GetDataFromOthersForCompanyList")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' The returned string comes from two sources: the data layer's own text on success, and the
    ''' exception message on a non-socket failure. Callers must therefore read it as a message, not
    ''' a status code.
    ''' </summary>
    Public Function TestConnection(ByVal DatabaseType As String, ByVal ConnectionString As String) As String
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Try
                    ' Returns the data layer's message string, or the error message when the call throws.
                    Return obj.TestConnection(DatabaseType, ConnectionString)
                Catch ex As Exception
                    If TypeOf ex Is Net.Sockets.SocketException Then Throw
                    ' Returning here ends the loop, and no error dialog is shown for non-socket
                    ' failures.
                    Return ex.Message
                End Try
                Exit Do
            Catch objError As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then Result = Windows.Forms.DialogResult.Retry _
                    Else ExitApplication()
                End If
            Catch ex As Exception
                ShowMessageError(ex, "GetDataFromOthersForCompanyList")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

End Class
