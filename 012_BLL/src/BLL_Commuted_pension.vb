Imports System.Windows.Forms
''' <summary>
''' Each call creates a new remote object and loops only while Result is Retry. Result becomes Retry
''' only after a socket error and the user's answer to the prompts.
''' </summary>
Public Class BLL_Commuted_pension
    Inherits bll_UtilFunction
    ''' <summary>
    ''' This field is shared by every call on this instance. The insert and delete clear it after a
    ''' general error, so a Retry left from an earlier failure does not repeat their loops.
    ''' </summary>
    Dim Result As DialogResult
    Function InsertCommuted_pension(ByVal FYear As Integer, _
                                    ByVal alist_Commuted_pension As ArrayList, _
                                    ByVal DatabaseName As String _
                                    ) As Boolean

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject

                ' Every exception from the insert is passed on to the handlers below. Socket errors
                ' reach the retry prompt and other errors are shown to the user.
                Try
                    InsertCommuted_pension = o_GetRemoteClassObject.DALC_InsertCommuted_pension(FYear, alist_Commuted_pension, DatabaseName)
                Catch ex As Exception
                    Throw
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
                Result = DialogResult.None
            End Try
        Loop While Result = DialogResult.Retry
    End Function

    ''' <summary>
    ''' Removes the row keyed by EmployeeID, HeadID, FYear and AYearFrom. Returns the data layer's
    ''' result.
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
                    DeleteCommuted_pension = o_GetRemoteClassObject.DALC_DeleteCommuted_pension(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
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
    ''' Replaces alist_Commuted_pension with the first element of the list the service returns. A
    ''' failure is shown and the caller's list is left as it was passed in.
    ''' </summary>
    Sub GetdataCommuted_pension(ByVal EmployeeID As Integer, _
                                ByVal HeadID As Integer, _
                                ByVal FYear As Integer, _
                                ByVal AYearFrom As Date, _
                                ByRef alist_Commuted_pension As ArrayList, _
                                ByVal DatabaseName As String _
                                )

        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim alist_Temp As New ArrayList

                Try
                    alist_Temp = o_GetRemoteClassObject.DALC_GetDataCommuted_pension(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                ' This throws if the result is empty or Nothing, or if its first element is not an
                ' ArrayList. The error is passed on and alist_Commuted_pension keeps its old value.
                Try
                    alist_Commuted_pension = alist_Temp(0)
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
