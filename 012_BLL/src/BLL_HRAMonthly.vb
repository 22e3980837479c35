' Reads, inserts and deletes HRAMonthly data by forwarding each operation to a DALC method on a
' new GetRemoteClassObject. All three methods use the same Do loop. Inner Try blocks swallow every
' exception from the remote call and from unpacking its result, so one pass normally ends at Exit
' Do. Only failures outside those blocks, such as building the remote object, reach the outer
' handlers. There a SocketException prompts the user, and a Retry stored in the Result field runs
' the loop again.
Imports DALC
Imports System.Net.Sockets
Imports Entity
Public Class BLL_HRAMonthly
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Last dialog answer on this instance, shared by all three methods; each Loop While reads it,
    ''' and no method resets it on entry.
    ''' </summary>
    Private Result As System.Windows.Forms.DialogResult
    ''' <summary>
    ''' The rows come back only through the ByRef alist_HRAMonthly; the method returns nothing else
    ''' and reports no failure of the remote call.
    ''' </summary>
    Public Sub GetdataHRAMonthly(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_HRAMonthly As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                ' Created inside the loop, so a retry after a SocketException starts with a fresh
                ' remote object.
                Dim remObject As New GetRemoteClassObject
                Dim alist As New ArrayList
                Try
                    alist = remObject.DALC_GetDataHRAMonthly(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch ex As Exception
                End Try
                Try
                    ' The service returns the rows wrapped as element 0. If the list is empty,
                    ' Item(0) throws and alist_HRAMonthly keeps the caller's value.
                    alist_HRAMonthly = CType(alist.Item(0), ArrayList)
                Catch ex As Exception
                End Try
                Exit Do
            Catch nwException As SocketException
                ' Worked case: this prompt returns Cancel and the exit prompt returns No, so
                ' Result becomes Retry and the whole body runs again.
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
                ' Result keeps its earlier value here, so the loop repeats only if a previous
                ' prompt left it at Retry.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub

    ''' <summary>
    ''' Sends the whole alist_HRAMonthly for FYear in one remote call; if the loop ends through a
    ''' handler, the function value is never assigned and stays False.
    ''' </summary>
    Public Function InsertHRAMonthly(ByVal FYear As Integer, _
                                                ByVal alist_HRAMonthly As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    ' Failures of the call are swallowed, and the function then returns False.
                    InsertHRAMonthly = remObject.DALC_InsertHRAMonthly(FYear, alist_HRAMonthly, DatabaseName)
                Catch ex As Exception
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
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Returns the service's Boolean for the delete by EmployeeID, HeadID and FYear, or False when
    ''' the call or the construction of the remote object fails.
    ''' </summary>
    Public Function DeleteHRAMonthly(ByVal EmployeeID As Integer, ByVal HeadID As Integer, _
                                     ByVal FYear As Integer, _
                                                ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    DeleteHRAMonthly = remObject.DALC_DeleteHRAMonthly(EmployeeID,HeadID, _
                                                                  FYear, DatabaseName)
                Catch ex As Exception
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
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Function
End Class
