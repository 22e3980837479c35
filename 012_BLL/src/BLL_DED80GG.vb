Imports System.Windows.Forms
''' <summary>
''' Saves, deletes and fetches the 80GG deduction data for an employee and financial year through
''' the remote service.
''' </summary>
Public Class BLL_Ded80GG
    Inherits bll_UtilFunction
    ''' <summary>
    ''' This field is shared by every call on this instance. It is cleared after a general error so
    ''' that a Retry left from an earlier failure does not repeat the loop.
    ''' </summary>
    Dim Result As DialogResult

    Function InsertDed80GG(ByVal FYear As Integer, _
                               ByVal alist_Ded80GG As ArrayList, _
                               ByVal DatabaseName As String _
                               ) As Boolean

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject

                ' Every exception from the insert is passed on, so socket errors reach the retry
                ' prompt and other errors are shown.
                Try
                    InsertDed80GG = o_GetRemoteClassObject.DALC_InsertDed80GG(FYear, alist_Ded80GG, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Exit Do
            Catch ex2 As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex3 As Exception
                ShowMessageError(ex3, "Get Data")
                Result = DialogResult.None
            End Try
        Loop While Result = DialogResult.Retry
    End Function

    ''' <summary>
    ''' Deletes by EmployeeID and FYear only. Errors from the call go to the retry prompt or are
    ''' shown as an error message.
    ''' </summary>
    Function DeleteDed80GG(ByVal EmployeeID As Integer, _
                            ByVal FYear As Integer, _
                            ByVal DatabaseName As String _
                           ) As Boolean

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject

                Try
                    DeleteDed80GG = o_GetRemoteClassObject.DALC_DeleteDed80GG(EmployeeID, FYear, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Exit Do
            Catch ex2 As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex3 As Exception
                ShowMessageError(ex3, "Get Data")
                Result = DialogResult.None
            End Try
        Loop While Result = DialogResult.Retry
    End Function
    ''' <summary>
    ''' Replaces alist_Ded80GG with the first element of the returned list. On failure the
    ''' caller's list is left as passed.
    ''' </summary>
    Sub GetdataDed80GG(ByVal EmployeeID As Integer, _
                            ByVal FYear As Integer, _
                            ByRef alist_Ded80GG As ArrayList, _
                            ByVal DatabaseName As String _
                            )

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim alist_Temp As New ArrayList

                Try
                    alist_Temp = o_GetRemoteClassObject.DALC_GetDataDed80GG(EmployeeID, FYear, DatabaseName)
                Catch ex As Exception
                    Throw

                End Try
                ' This throws if the result is empty or Nothing, or if its first element is not an
                ' ArrayList. The error is dropped and the old value is kept.
                Try
                    alist_Ded80GG = alist_Temp(0)
                Catch ex As Exception

                End Try
                Exit Do
            Catch ex2 As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                ' No to the exit question turns into another attempt, and any other answer calls
                ' ExitApplication.
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex3 As Exception
                ShowMessageError(ex3, "Get Data")
                Result = DialogResult.None
            End Try
        Loop While Result = DialogResult.Retry
    End Sub
End Class
