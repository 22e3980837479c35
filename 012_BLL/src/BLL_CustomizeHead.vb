' Reads, inserts and deletes customized head rows for an employee through the remote data layer.
' All three methods run the same loop: each pass builds a new GetRemoteClassObject, calls one
' service method and leaves the loop on success. A socket error prompts the user to retry or exit,
' and any other error is shown through ShowMessageError. The Result field is the only state the
' three methods share.
Imports System.Windows.Forms
Public Class BLL_CustomizeHead
    Inherits bll_UtilFunction
    ''' <summary>
    ''' This field is shared by every call on this instance. It is cleared after a general error so
    ''' that a Retry left from an earlier failure does not repeat the loop.
    ''' </summary>
    Dim Result As DialogResult
    ''' <summary>
    ''' Replaces alist_CustomizeHead with the first element of the list that the service returns for
    ''' EmployeeID, HeadID, ParentID and FYear.
    ''' </summary>
    Sub GetdataCustomizeHead(ByVal EmployeeID As Integer, _
                             ByVal HeadID As Integer, _
                             ByVal ParentID As Integer, _
                             ByVal FYear As Integer, _
                             ByRef alist_CustomizeHead As ArrayList, _
                             ByVal DatabaseName As String _
                             )

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                ' The empty list made here is replaced by the service's result before it is used.
                Dim alist_Temp As New ArrayList

                Try
                    alist_Temp = o_GetRemoteClassObject.DALC_GetDataCustomizeHead(EmployeeID, HeadID, ParentID, FYear, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                ' Any error while taking the first element is swallowed here, such as an empty or
                ' Nothing result or a first element that is not an ArrayList. No message is shown,
                ' the loop ends and the caller's list stays as it was passed.
                Try
                    alist_CustomizeHead = alist_Temp(0)
                Catch ex As Exception

                End Try
                Exit Do
            Catch ex2 As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                ' If the server-connection prompt returns Retry, the loop repeats at once. Cancel
                ' leads to the exit prompt, where No becomes Retry and any other answer calls
                ' ExitApplication. Any other answer to the first prompt ends the loop and leaves
                ' the caller's list untouched.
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

    ''' <summary>
    ''' Returns the service's own Boolean. If the call throws, the error is reported and the
    ''' function returns False.
    ''' </summary>
    Function InsertCustomizeHead(ByVal FYear As Integer, _
                                ByVal alist_CustomizeHead As ArrayList, _
                                ByVal DatabaseName As String _
                                ) As Boolean

        ' A Retry answer after a socket error sends the same alist_CustomizeHead to the service
        ' again on a fresh remote object.
        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject

                ' Errors from the insert are passed on, so socket errors reach the retry prompt
                ' and other errors are reported.
                Try
                    Return o_GetRemoteClassObject.DALC_InsertCustomizeHead(FYear, alist_CustomizeHead, DatabaseName)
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
    ''' Errors from the delete are reported through the retry prompt or an error message.
    ''' </summary>
    Sub Delete(ByVal EmployeeId As Integer, _
                         ByVal HeadID As Integer, _
                         ByVal ParentID As Integer, _
                         ByVal FYear As Integer, _
                         ByVal DatabaseName As String _
                         )

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' Any value from the service call is discarded, so this Sub gives the caller
                    ' no result either way.
                    o_GetRemoteClassObject.DALC_DeleteCustomizeHead(EmployeeId, HeadID, ParentID, FYear, DatabaseName)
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
    End Sub
End Class
