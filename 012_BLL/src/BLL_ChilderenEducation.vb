' Handles children-education records for an employee, head and year: inserting a list, deleting,
' and loading into a caller's list. Each operation goes through a new remote data-layer object.
' Every method first clears the shared Result field, then loops. Success exits; a socket error
' prompts the user to retry, keep going or quit; and any other error is reported under "Get Data".
Imports System.Windows.Forms

Public Class BLL_ChilderenEducation

    Inherits bll_UtilFunction
    Dim Result As DialogResult
    ''' <summary>
    ''' Returns the data layer's Boolean. If an error handler ends the loop, the function value was
    ''' never set and False comes back.
    ''' </summary>
    Function InsertChilderenEducation(ByVal FYear As Integer, ByVal alist_ChilderenEducation As ArrayList, ByVal DatabaseName As String) As Boolean
        ' Cleared on entry because Result is shared with the other two methods, and the loop
        ' condition may read it after a handler that leaves it unchanged.
        Result = Windows.Forms.DialogResult.None
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                ' Any error from the insert call is passed on to the handlers below.
                Try
                    InsertChilderenEducation = obj.DALC_InsertChilderenEducation(FYear, alist_ChilderenEducation, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Exit Do
            Catch objError As Net.Sockets.SocketException
                ' Only Retry here, or No on the exit prompt that follows, leaves Result at Retry
                ' and repeats the call. Any other answer to this prompt ends the loop, while
                ' Cancel followed by any answer other than No quits the application.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then Result = Windows.Forms.DialogResult.Retry _
                    Else ExitApplication()
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Deletes the rows for one employee, head and year. Like the insert, it yields False when a
    ''' handled error ends the loop.
    ''' </summary>
    Function DeleteChilderenEducation(ByVal EmployeeID As Integer, _
                              ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Result = Windows.Forms.DialogResult.None
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Try
                    DeleteChilderenEducation = obj.DALC_DeleteChilderenEducation(EmployeeID, HeadID, FYear, DatabaseName)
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
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Unlike the fetch methods in the other classes, this one takes no start-year argument; the
    ''' request is keyed only by employee, head and year.
    ''' </summary>
    Sub GetdataChilderenEducation(ByVal EmployeeID As Integer, _
                             ByVal HeadID As Integer, ByVal FYear As Integer, _
                             ByRef alist_ChilderenEducation As ArrayList, ByVal DatabaseName As String)
        Result = Windows.Forms.DialogResult.None
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Dim resultout As ArrayList = New ArrayList
                Try
                    resultout = obj.DALC_GetDataChilderenEducation(EmployeeID, HeadID, FYear, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                ' When the data layer drops its own error it returns an empty list, so this index
                ' throws and the caller's list stays as it was passed in.
                Try
                    ' Only element 0 is used: for a result holding one list of rows, that list
                    ' becomes the caller's and any further elements are ignored.
                    alist_ChilderenEducation = resultout(0)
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
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Sub

End Class
