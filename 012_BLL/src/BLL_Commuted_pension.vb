Imports System.Windows.Forms
''' <summary>
''' Each call creates a new remote object and loops only while Result is Retry. Result becomes Retry
''' only after a socket error and the user's answer to the prompts.
''' </summary>
Public Class BLL_Commuted_pension
    Inherits bll_UtilFunction
    ''' <summary>
    ''' This field is shared by every call on this instance and is never reset. A Retry left from an
    ''' earlier connection failure also makes the loop repeat after a general error.
    ''' </summary>
    Dim Result As DialogResult
    Function InsertCommuted_pension(ByVal FYear As Integer, _
                                    ByVal alist_Commuted_pension As ArrayList, _
                                    ByVal DatabaseName As String _
                                    ) As Boolean

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject

                ' Every exception from the insert is swallowed here, socket errors included, and
                ' the loop then exits. Only a failure while creating the remote object reaches the
                ' retry prompt.
                Try
                    o_GetRemoteClassObject.DALC_InsertCommuted_pension(FYear, alist_Commuted_pension, DatabaseName)
                Catch ex As Exception
                End Try
                Exit Do
            Catch ex2 As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                ' Cancel leads to the exit question. No there turns into another attempt, and any
                ' other answer calls ExitApplication. Answers other than Retry or Cancel end the
                ' loop.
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
            End Try
        Loop While Result = DialogResult.Retry
    End Function

    ''' <summary>
    ''' Removes the row keyed by EmployeeID, HeadID, FYear and AYearFrom. Errors from the call are
    ''' swallowed, so the caller is not told whether the delete happened.
    ''' </summary>
    Function DeleteCommuted_pension(ByVal EmployeeID As Integer, _
                                    ByVal HeadID As Integer, _
                                    ByVal FYear As Integer, _
                                    ByVal AYearFrom As Date, _
                                    ByVal DatabaseName As String _
                                    ) As Boolean

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject

                Try
                    o_GetRemoteClassObject.DALC_DeleteCommuted_pension(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch ex As Exception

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
            End Try
        Loop While Result = DialogResult.Retry
    End Function

    ''' <summary>
    ''' Replaces alist_MonthlyHeads with the first element of the list the service returns. On any
    ''' failure the caller's list is left as it was passed in.
    ''' </summary>
    Sub GetdataCommuted_pension(ByVal EmployeeID As Integer, _
                                ByVal HeadID As Integer, _
                                ByVal FYear As Integer, _
                                ByVal AYearFrom As Date, _
                                ByRef alist_MonthlyHeads As ArrayList, _
                                ByVal DatabaseName As String _
                                )

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim alist_Temp As New ArrayList

                Try
                    alist_Temp = o_GetRemoteClassObject.DALC_GetDataCommuted_pension(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch ex As Exception

                End Try
                ' This throws if the result is empty or Nothing, or if its first element is not an
                ' ArrayList. The error is dropped and alist_MonthlyHeads keeps its old value.
                Try
                    alist_MonthlyHeads = alist_Temp(0)
                Catch ex As Exception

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
            End Try
        Loop While Result = DialogResult.Retry
    End Sub
End Class
