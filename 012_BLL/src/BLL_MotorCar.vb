' Saves, removes and loads motor-car records for an employee, head, FYear and AYearFrom by
' forwarding each request to a fresh GetRemoteClassObject. Every data-layer call sits in its own
' inner Try that discards any exception, so failures there show no message. In that case insert
' and delete return False, and the load leaves the caller's list untouched. Only exceptions raised
' outside those inner blocks, such as when GetRemoteClassObject is constructed, reach the outer
' handlers. There a SocketException starts the retry-or-exit prompts, and anything else is shown
' through ShowMessageError.
Imports System.Windows.Forms
Imports DALC
Public Class BLL_MotorCar
    Inherits bll_UtilFunction
    Dim Result As DialogResult

    Public Function InsertMotorCar(ByVal FYear As Integer, alist_MotorCar As ArrayList, DatabaseName As String) As Boolean
retry:
        Try
            Dim DALCObj As New GetRemoteClassObject
            Try
                ' A swallowed failure leaves the function value unassigned, so the caller receives
                ' False.
                InsertMotorCar = DALCObj.DALC_InsertMotorCar(FYear, alist_MotorCar, DatabaseName)
            Catch ex3 As Exception
            End Try
            Exit Function


        Catch ex2 As System.Net.Sockets.SocketException
            ' The answer from ShowMessageSrvConn is kept in Result, and anything other than Cancel
            ' is left as it is. Retry repeats the attempt, and other answers end the call.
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

    Public Function DeleteMotorCar(ByVal EmployeeID As Integer, HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, DatabaseName As String) As Boolean
retry:
        Try
            Dim DALCObj As New GetRemoteClassObject
            Try
                DeleteMotorCar = DALCObj.DALC_DeleteMotorCar(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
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


    Public Sub GetdataMotorCar(ByVal EmployeeID As Integer, HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_MotorCar As ArrayList, DatabaseName As String)
retry:
        Try
            Dim DALCObj As New GetRemoteClassObject
            Dim array_list As New ArrayList
            Try
                ' If this throws, array_list is still the empty list created above. The next step
                ' then fails on index 0, and that error is swallowed too.
                array_list = DALCObj.DALC_GetDataMotorCar(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
            Catch ex3 As Exception
            End Try
            Try
                ' Only element 0 of the reply is handed back. When the reply has no elements,
                ' alist_MotorCar keeps the caller's value.
                alist_MotorCar = array_list(0)
            Catch ex5 As Exception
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
            ShowMessageError(ex, "Get Data")
        End Try
        If Result = System.Windows.Forms.DialogResult.Retry Then
            GoTo retry
        End If
    End Sub

End Class
