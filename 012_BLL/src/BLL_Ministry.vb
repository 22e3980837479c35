' Loads Ministry data through one remote DALC call into a ByRef list and retries after a
' SocketException when the user chooses to.
Imports DALC
Imports System.Net.Sockets
Imports Entity
Public Class BLL_Ministry
    Inherits bll_UtilFunction
    Private Result As System.Windows.Forms.DialogResult
    Public Sub getData(ByRef alist_Ministry As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Dim alist As New ArrayList
                Try
                    alist = remObject.DALC_GetDataMinistry(DatabaseName)
                Catch ex As Exception
                    ' Rethrowing hands every failure of the remote call to the outer handlers,
                    ' while failures in the unpacking below are swallowed.
                    Throw
                End Try
                Try
                    ' An empty or malformed result makes this throw, and alist_Ministry then keeps
                    ' the caller's value.
                    alist_Ministry = CType(alist.Item(0), ArrayList)
                Catch ex As Exception

                End Try

                Exit Do
            Catch nwException As SocketException
                ' Exceptions from the remote call are rethrown above, so a SocketException from
                ' the remote call reaches this prompt.
                Result = ShowMessageSrvConn()
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = System.Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                ' Setting None ends the loop after the message, so a Retry left by an earlier
                ' prompt cannot repeat it.
                Result = System.Windows.Forms.DialogResult.None
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub
End Class
