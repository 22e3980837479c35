' Wraps three remote data-layer calls for accommodation records: an insert for a year, a delete by
' employee, head and year, and a fetch into a caller's list. Each call runs inside the same retry
' loop and creates a new DALC.GetRemoteClassObject on every attempt. A socket error brings up a
' server-connection prompt. The answer, held in the shared Result field, decides whether the call
' runs again, the loop ends or the application exits. Any other error is shown and ends the loop.
Imports System.Windows.Forms
Public Class BLL_Accomodation

    Inherits bll_UtilFunction
    ''' <summary>
    ''' Shared by all three methods. Each loop reads it only after a handler has just set it, so a
    ''' value left over from an earlier call never decides a later loop.
    ''' </summary>
    Dim Result As DialogResult
    ''' <summary>
    ''' Returns the data layer's Boolean on success. If the loop ends through an error handler, the
    ''' function value is never assigned and the caller gets False.
    ''' </summary>
    Function InsertAccomodation(ByVal FYear As Integer, ByVal alist_Accomodation As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Try
                    InsertAccomodation = obj.DALC_InsertAccomodation(FYear, alist_Accomodation, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Exit Do
            Catch objError As Net.Sockets.SocketException
                ' A Retry answer here loops again directly, Cancel moves on to the exit prompt,
                ' and any other answer ends the loop.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    ' On the exit prompt, No is turned into Retry so the call is tried again; any
                    ' other answer closes the application.
                    If Result = Windows.Forms.DialogResult.No Then Result = Windows.Forms.DialogResult.Retry _
                    Else ExitApplication()
                End If
            Catch ex As Exception
                ' Setting None makes the loop end after the message, even if an earlier attempt
                ' left Retry in the field.
                Result = Windows.Forms.DialogResult.None
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Deletes by employee, head and year. Errors from the delete call itself are passed on to
    ''' the outer handlers.
    ''' </summary>
    Function DeleteAccomodation(ByVal EmployeeID As Integer, _
                              ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Try
                    DeleteAccomodation = obj.DALC_DeleteAccomodation(EmployeeID, HeadID, FYear, DatabaseName)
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
                Result = Windows.Forms.DialogResult.None
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' The list is ByRef. On success it is replaced with element 0 of the returned ArrayList: a
    ''' result whose first item is a list of rows hands that inner list to the caller, and later
    ''' elements are dropped.
    ''' </summary>
    Sub GetdataAccomodation(ByVal EmployeeID As Integer, _
                             ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, _
                             ByRef alist_Accomodation As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Dim resultout As ArrayList = New ArrayList
                Try
                    resultout = obj.DALC_GetDataAccomodation(EmployeeID, HeadID, FYear, _
                                                             AYearFrom, DatabaseName)

                Catch ex As Exception
                    Throw
                End Try
                ' A failed call is passed on to the handlers below, and alist_Accomodation
                ' keeps its incoming value.
                Try
                    ' An empty result or a first element that is not an ArrayList makes this step
                    ' throw. The empty Catch swallows it, so no message is shown and the loop
                    ' still exits as if it succeeded.
                    alist_Accomodation = resultout(0)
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
                Result = Windows.Forms.DialogResult.None
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Sub

End Class
