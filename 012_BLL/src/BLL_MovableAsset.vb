' Handles movable-asset records for one employee and head: insert, delete, and a fetch that
' returns the first element of the data layer's reply through a ByRef list. Each attempt builds
' its own GetRemoteClassObject after the retry label, so a repeated attempt does not reuse the
' earlier object. The data-layer calls swallow their exceptions in inner Try blocks and leave
' defaults: False, or the caller's unchanged list. Only failures outside those blocks reach the
' outer SocketException prompt or ShowMessageError.
Imports System.Windows.Forms
Imports DALC
Public Class BLL_MovableAsset
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Carries the user's prompt answer from a Catch block to the Retry check after End Try.
    ''' Because it is a field, it outlives each call.
    ''' </summary>
    Dim Result As DialogResult

    Public Function InsertMovableAsset(ByVal FYear As Integer, alist_MovableAsset As ArrayList, DatabaseName As String) As Boolean
retry:
        Try

            Dim DALCObj As New GetRemoteClassObject
            Try
                InsertMovableAsset = DALCObj.DALC_InsertMovableAsset(FYear, alist_MovableAsset, DatabaseName)
            Catch ex3 As Exception
            End Try
            Exit Function


        Catch ex2 As System.Net.Sockets.SocketException
            ' If the connection prompt itself returns Retry, Result already holds Retry and the
            ' attempt repeats without the exit prompt.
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

    Public Function DeleteMovableAsset(ByVal EmployeeID As Integer, HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, DatabaseName As String) As Boolean
retry:
        Try

            Dim DALCObj As New GetRemoteClassObject
            Try
                ' Whatever this call throws, including a SocketException, is caught here, so the
                ' delete returns False without a prompt.
                DeleteMovableAsset = DALCObj.DALC_DeleteMovableAsset(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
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


    Public Sub GetdataMovableAsset(ByVal EmployeeID As Integer, HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_MovableAsset As ArrayList, DatabaseName As String)
retry:
        Try

            Dim DALCObj As New GetRemoteClassObject
            Dim array_list As New ArrayList
            Try
                array_list = DALCObj.DALC_GetDataMovableAsset(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
            Catch ex3 As Exception
            End Try
            Try
                ' An empty or Nothing reply throws here and the error is discarded, so the caller
                ' keeps its own list.
                alist_MovableAsset = array_list(0)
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
