' Reads, inserts and deletes MonthlyDedHead data through DALC methods on a new
' GetRemoteClassObject for each loop pass. Each remote failure is rethrown into the outer
' handlers. A SocketException prompts the user and may set the shared Result to Retry. Any other
' exception is shown, and Result is set to None so the loop stops. Only unpacking the read result
' fails silently.
Imports DALC
Imports System.Net.Sockets
Imports Entity
Public Class BLL_MonthlyDedHead
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Last dialog answer for this instance; the methods read it in Loop While, and the generic
    ''' handlers reset it to None.
    ''' </summary>
    Private Result As System.Windows.Forms.DialogResult
    ''' <summary>
    ''' ParentID is passed to the service along with employee, head and year; rows come back through
    ''' the ByRef alist_MonthlyDedHead.
    ''' </summary>
    Public Sub GetdataMonthlyDedHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, _
                                     ByVal ParentID As Integer, ByVal FYear As Integer, _
                                     ByRef alist_MonthlyDedHead As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Dim alist As New ArrayList
                Try
                    ' Any exception from the remote call is passed on to the handlers of the
                    ' outer Try.
                    alist = remObject.DALC_GetDataMonthlyDedHead(EmployeeID, HeadID, ParentID, FYear, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Try
                    ' An empty list or an element that is not an ArrayList throws here and is
                    ' ignored, leaving alist_MonthlyDedHead as passed in.
                    alist_MonthlyDedHead = CType(alist.Item(0), ArrayList)
                Catch ex As Exception

                End Try
                ' Reached after one attempt; a failed remote call goes to the handlers below.
                Exit Do
            Catch nwException As SocketException
                ' Example: Cancel here, then No at the exit prompt, sets Result to Retry, and the
                ' read is attempted again with a new remote object.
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
                ' Resetting to None stops the loop even if an earlier prompt had left Result at
                ' Retry.
                Result = System.Windows.Forms.DialogResult.None
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub

    ''' <summary>
    ''' After a handled exception the loop can end without reaching the Return, and the function
    ''' then yields False, the Boolean default.
    ''' </summary>
    Public Function InsertMonthlyDedHead(ByVal FYear As Integer, _
                                         ByVal alist_MonthlyDedHead As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    ' Hands back the service's result. If the call throws, the exception is passed
                    ' on to the handlers of the outer Try.
                    Return remObject.DALC_InsertMonthlyDedHead(FYear, alist_MonthlyDedHead, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Exit Do
            Catch nwException As SocketException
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
                Result = System.Windows.Forms.DialogResult.None
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Function
    ''' <summary>
    ''' The caller receives no result from this delete; a failure shows only as an error message or
    ''' a retry prompt.
    ''' </summary>
    Sub Delete(ByVal EmployeeId As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try

                    remObject.DALC_DeleteMonthlyDedHead(EmployeeId, HeadID, ParentID, FYear, DatabaseName)

                Catch ex As Exception
                    Throw
                End Try
                Exit Do
            Catch nwException As SocketException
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
                Result = System.Windows.Forms.DialogResult.None
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub
End Class
