' Inserts and deletes heads-total data through a new GetRemoteClassObject on each attempt. Both
' methods swallow any exception from the remote call, socket errors included, and then return
' False. The retry loop with connection and exit prompts handles only failures in creating the
' remote object.
Imports System.Data.SqlClient
Imports DALC
Public Class BLL_HeadsTotal
    Inherits bll_UtilFunction
    Private Result As DialogResult


    Public Function InsertHeadsTotal(ByVal FYear As Integer, ByVal alist_HeadsTotal As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New GetRemoteClassObject
                Try

                    ' The empty inner Catch also takes socket errors, so a server that cannot be
                    ' reached returns False without any prompt.
                    InsertHeadsTotal = obj.DALC_InsertHeadsTotal(FYear, alist_HeadsTotal, DatabaseName)

                Catch ex As Exception

                End Try
                Exit Do
            Catch Exp As System.Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch Exp As Exception
                ShowMessageError(Exp, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Keyed by employee, head and financial year, and calls DALC_DeleteHeadsTotal. When that call
    ''' throws, no value is assigned and the default False is returned.
    ''' </summary>
    Public Function Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New GetRemoteClassObject
                Try
                    Delete = obj.DALC_DeleteHeadsTotal(EmployeeID, HeadID, FYear, DatabaseName)
                Catch ex As Exception
                End Try
                Exit Do
            Catch Exp As System.Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch Exp As Exception
                ShowMessageError(Exp, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

End Class
