' Inserts, deletes and reads monthly-head records by passing the caller's arguments to a remote
' data-layer object, with a new GetRemoteClassObject built after the retry label on each attempt.
' All three methods share one recovery loop. A SocketException shows the ShowMessageSrvConn
' prompt, and Cancel there leads to the exit prompt, where No is turned into Retry. The
' class-level Result field carries that answer from the Catch block to the check after End Try,
' which jumps back to retry. Other exceptions are reported through ShowMessageError.
Imports System.Windows.Forms
Imports DALC
Public Class BLL_MonthlyHeads
    Inherits bll_UtilFunction
    ''' <summary>
    ''' This field is shared by every method of an instance, so a value set during one call is still
    ''' there when the next call starts.
    ''' </summary>
    Dim Result As DialogResult

    Public Function InsertMonthlyHeads(ByVal FYear As Integer, alist_MonthlyHeads As ArrayList, DatabaseName As String) As Boolean
retry:
        Try
            Dim DALCObj As New GetRemoteClassObject

            ' Returns the data layer's result. If an exception is caught below and not retried,
            ' the function returns its default of False.
            InsertMonthlyHeads = DALCObj.DALC_InsertMonthlyHeads(FYear, alist_MonthlyHeads, DatabaseName)
            Exit Function

        Catch ex2 As System.Net.Sockets.SocketException
            Result = ShowMessageSrvConn()
            If Result = System.Windows.Forms.DialogResult.Cancel Then
                Result = ShowMessageExit()
                If Result = Windows.Forms.DialogResult.No Then
                    Result = Windows.Forms.DialogResult.Retry
                Else
                    ExitApplication()
                End If
            End If


        Catch ex As Exception
            ' Clearing Result stops a Retry left in the field by an earlier socket error from
            ' looping back after this error message.
            Result = System.Windows.Forms.DialogResult.None
            ShowMessageError(ex, "Get Data")
        End Try
        If Result = System.Windows.Forms.DialogResult.Retry Then
            GoTo retry
        End If
    End Function

    Public Function DeleteMonthlyHeads(ByVal EmployeeID As Integer, HeadID As Integer, ByVal FYear As Integer, DatabaseName As String) As Boolean
retry:
        Try
            Dim DALCObj As New GetRemoteClassObject

            Try
                ' Any exception from this call is swallowed, leaving the return value False. A
                ' socket failure here therefore never reaches the retry handler below.
                DeleteMonthlyHeads = DALCObj.DALC_DeleteMonthlyHeads(EmployeeID, HeadID, FYear, DatabaseName)
            Catch ex3 As Exception
            End Try
            Exit Function

        Catch ex2 As System.Net.Sockets.SocketException
            Result = ShowMessageSrvConn()
            If Result = System.Windows.Forms.DialogResult.Cancel Then
                Result = ShowMessageExit()
                If Result = Windows.Forms.DialogResult.No Then
                    Result = Windows.Forms.DialogResult.Retry
                Else
                    ExitApplication()
                End If
            End If


        Catch ex As Exception
            ShowMessageError(ex, "Get Data")
        End Try
        If Result = System.Windows.Forms.DialogResult.Retry Then
            GoTo retry
        End If
    End Function


    Public Sub GetdataMonthlyHeads(ByVal EmployeeID As Integer, HeadID As Integer, ByVal FYear As Integer, ByRef alist_MonthlyHeads As ArrayList, DatabaseName As String)
retry:
        Try
            Dim DALCObj As New GetRemoteClassObject
            Dim array_list As New ArrayList
            Try
                array_list = DALCObj.DALC_GetDataMonthlyHeads(EmployeeID, HeadID, FYear, DatabaseName)
            Catch ex3 As Exception
                ' Throw keeps the original exception type, so a SocketException lands in the
                ' connection-retry handler rather than the general one.
                Throw
            End Try
            Try
                ' An empty or Nothing result makes this throw, the error is shown, and the
                ' caller's list is then left as passed in.
                alist_MonthlyHeads = array_list(0)
            Catch ex4 As Exception
                Throw
            End Try
            Exit Sub


        Catch ex2 As System.Net.Sockets.SocketException
            Result = ShowMessageSrvConn()
            If Result = System.Windows.Forms.DialogResult.Cancel Then
                Result = ShowMessageExit()
                If Result = Windows.Forms.DialogResult.No Then
                    Result = Windows.Forms.DialogResult.Retry
                Else
                    ExitApplication()
                End If
            End If


        Catch ex As Exception
            Result = System.Windows.Forms.DialogResult.None
            ShowMessageError(ex, "Get Data")
        End Try
        If Result = System.Windows.Forms.DialogResult.Retry Then
            GoTo retry
        End If
    End Sub

End Class
