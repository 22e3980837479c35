''' <summary>
''' Wraps three remote calls for multi-perk records: inserting a list for a financial year, deleting
''' an entry by employee, head, year and start date, and fetching a list into a ByRef argument. Each
''' method builds a fresh DALC.GetRemoteClassObject on every pass and loops while the Result field
''' equals Retry. In the insert and fetch methods the inner Catch rethrows. A SocketException there
''' reaches the outer handler, which asks the user to retry or exit, and other errors go to
''' ShowMessageError, which then sets Result to None.
''' </summary>
Public Class BLL_MultiPerks
    Inherits bll_UtilFunction

    ''' <summary>
    ''' All three methods share this field, and it keeps its value between calls. A Catch that does
    ''' not assign it leaves the loop condition on whatever an earlier failure stored.
    ''' </summary>
    Dim Result As System.Windows.Forms.DialogResult

    Public Function InsertMultiPerks(ByVal FYear As Int32, ByVal alist_MultiPerks As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                ' A new remote object is built on each pass, so a retry after a connection failure
                ' starts from a fresh instance.
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' If the remote call throws, nothing is assigned and the function returns its
                    ' default of False.
                    InsertMultiPerks = obj.DALC_InsertMultiPerks(FYear, alist_MultiPerks, DatabaseName)
                Catch e As Exception
                    ' Rethrowing sends a SocketException to the retry prompt and any other error
                    ' to ShowMessageError. Without it, both would be lost silently.
                    Throw
                End Try
                ' Leaving here on success matters because Result may still hold Retry from an
                ' earlier attempt, which would otherwise run the insert again.
                Exit Do
            Catch se As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                ' Example: the user answers Cancel to the connection prompt, then No to the exit
                ' prompt, so Result becomes Retry and the loop calls the server again. Any other
                ' first answer is kept as is, so the loop repeats only if that answer was itself
                ' Retry.
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ' Reached when the exit prompt returns anything other than No.
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                ' Setting None stops the loop after a non-network error, so the insert is not
                ' attempted a second time.
                Result = System.Windows.Forms.DialogResult.None
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Function

    Public Function DeleteMultiPerks(ByVal EmployeeID As Int32, ByVal HeadID As Int32, ByVal FYear As Int32, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' The empty Catch below takes every exception, SocketException included. A
                    ' failed delete therefore returns False without reaching the retry prompt.
                    DeleteMultiPerks = obj.DALC_DeleteMultiPerks(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch e As Exception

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
                ' Result is not assigned here, so the loop condition reads whatever value the
                ' field already holds.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Replaces alist_MultiPerks with the first element of the remote result. If the fetch fails,
    ''' the error goes to the handlers below, and the caller's list is left unchanged.
    ''' </summary>
    Sub GetdataMultiPerks(ByVal EmployeeID As Int32, ByVal HeadID As Int32, ByVal FYear As Int32, ByVal AYearFrom As Date, ByRef alist_MultiPerks As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim Array As New ArrayList
                Try
                    Array = obj.DALC_GetDataMultiPerks(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch e As Exception
                    Throw
                End Try
                Try
                    ' An empty or Nothing result, or a first element that is not an ArrayList,
                    ' throws here. The empty Catch absorbs it and the sub still leaves through
                    ' Exit Do.
                    alist_MultiPerks = Array(0)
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
                ' Without this, a Retry left in the field from an earlier failure would send the
                ' loop round again.
                Result = System.Windows.Forms.DialogResult.None
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub


End Class
