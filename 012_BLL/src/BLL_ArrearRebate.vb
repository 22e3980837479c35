' Gives the arrear-rebate screens an insert for a year, a delete by employee, head and year, and a
' fetch into a caller-supplied list. Each is forwarded to a new DALC.GetRemoteClassObject. All
' three run the same Do loop: success leaves it at once, a socket error asks whether to reach the
' server again and may close the application, and any other error is reported under the caption
' "Get Data" and ends the loop. The outcome of each prompt is kept in the instance's Result field,
' which the loop condition reads.
Imports System.Windows.Forms
Public Class BLL_ArrearRebate

    Inherits bll_UtilFunction
    ''' <summary>
    ''' Holds the last dialog answer for this instance. It decides whether each Do loop runs again
    ''' and is set by the socket handlers and cleared by the general error handlers.
    ''' </summary>
    Dim Result As DialogResult
    ''' <summary>
    ''' When a handler ends the loop instead of a successful call, the return value is never
    ''' assigned. The caller then gets False, which it cannot tell apart from a False returned by
    ''' the data layer.
    ''' </summary>
    Function InsertArrearRebate(ByVal FYear As Integer, ByVal alist_ArrearRebate As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                ' Errors from the insert are passed on to the handlers below, so the loop exits
                ' here only after a successful attempt.
                Try
                    InsertArrearRebate = obj.DALC_InsertArrearRebate(FYear, alist_ArrearRebate, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Exit Do
            Catch objError As Net.Sockets.SocketException
                ' Worked path: the server prompt returns Cancel and the exit prompt returns No.
                ' Result becomes Retry, and a fresh remote object makes the call again. Any answer
                ' other than No on the exit prompt calls ExitApplication instead.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then Result = Windows.Forms.DialogResult.Retry _
                    Else ExitApplication()
                End If
            Catch ex As Exception
                ' Result is cleared after the message so the loop condition is False and the
                ' method gives up after one report.
                ShowMessageError(ex, "Get Data")
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Same contract as the insert: the data layer's Boolean on success, and False after any
    ''' handled error.
    ''' </summary>
    Function DeleteArrearRebate(ByVal EmployeeID As Integer, _
                              ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Try
                    DeleteArrearRebate = obj.DALC_DeleteArrearRebate(EmployeeID, HeadID, FYear, DatabaseName)
                Catch ex As Exception
                    Throw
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
                ShowMessageError(ex, "Get Data")
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' AYearFrom is passed to the data layer unchanged along with the year. The list argument is
    ''' overwritten only when a first element can be read from the result.
    ''' </summary>
    Sub GetdataArrearRebate(ByVal EmployeeID As Integer, _
                             ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, _
                             ByRef alist_ArrearRebate As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Dim resultout As ArrayList = New ArrayList
                Try
                    resultout = obj.DALC_GetDataArrearRebate(EmployeeID, HeadID, FYear, _
                                                             AYearFrom, DatabaseName)

                Catch ex As Exception
                    Throw
                End Try
                ' resultout is Nothing when the data layer drops its own error, so this index
                ' throws and alist_ArrearRebate keeps its incoming value.
                Try
                    ' The empty Catch keeps a missing or unreadable first element silent: the loop
                    ' exits as on success and no message is shown.
                    alist_ArrearRebate = resultout(0)
                Catch ex As Exception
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
                ShowMessageError(ex, "Get Data")
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Sub

End Class
