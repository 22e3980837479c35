' Forwards motor-cycle insert, delete and fetch requests to the remote data layer, building a new
' GetRemoteClassObject on each attempt and passing the employee, head, FYear and AYearFrom
' arguments as given. Each data-layer call is wrapped in an inner Try whose empty Catch discards
' its exception, so the outer handlers only see exceptions from the surrounding lines. Those
' handlers share the class-level Result field. A SocketException leads to the connection prompt
' and possibly the exit prompt, and Result equal to Retry after End Try jumps back to the retry
' label. Other exceptions go to ShowMessageError.
Imports System.Windows.Forms
Imports DALC
Public Class BLL_MotorCycle
    Inherits bll_UtilFunction
    Dim Result As DialogResult

    Public Function InsertMotorCycle(ByVal FYear As Integer, alist_MotorCycle As ArrayList, DatabaseName As String) As Boolean
retry:
        Try

            Dim DALCObj As New GetRemoteClassObject
            Try
                ' A failure here is dropped, and the function returns False, the default for a
                ' Boolean function whose value is never assigned.
                InsertMotorCycle = DALCObj.DALC_InsertMotorCycle(FYear, alist_MotorCycle, DatabaseName)
            Catch ex3 As Exception
            End Try
            Exit Function


        Catch ex2 As System.Net.Sockets.SocketException
            ' Trace: Cancel at the connection prompt, then No at the exit prompt, sets Result to
            ' Retry and the attempt restarts. Any other answer to the exit prompt calls
            ' ExitApplication.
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

    Public Function DeleteMotorCycle(ByVal EmployeeID As Integer, HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, DatabaseName As String) As Boolean
retry:
        Try

            Dim DALCObj As New GetRemoteClassObject
            Try
                ' Exceptions from the delete call reach neither outer handler, and the caller just
                ' sees False.
                DeleteMotorCycle = DALCObj.DALC_DeleteMotorCycle(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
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


    ''' <summary>
    ''' alist_MotorCycle is ByRef, so a successful fetch replaces the caller's reference with
    ''' element 0 of the reply.
    ''' </summary>
    Public Sub GetdataMotorCycle(ByVal EmployeeID As Integer, HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_MotorCycle As ArrayList, DatabaseName As String)
retry:
        Try

            Dim DALCObj As New GetRemoteClassObject
            Dim array_list As New ArrayList
            Try
                ' If the fetch throws, array_list stays the empty ArrayList created on the line
                ' above.
                array_list = DALCObj.DALC_GetDataMotorCycle(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
            Catch ex3 As Exception
            End Try
            Try
                ' When there is no element 0, the error is swallowed and alist_MotorCycle stays
                ' as the caller passed it.
                alist_MotorCycle = array_list(0)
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
