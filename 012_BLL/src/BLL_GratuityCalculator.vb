' Sends gratuity-calculator data to the data layer to insert, delete and fetch it, through a new
' GetRemoteClassObject on each attempt. Deletes and fetches are keyed by employee, head and
' financial year. Each method nests the remote call in its own catch-all, so failures of the call
' itself, socket errors included, are swallowed. Inserts and deletes then report False, and the
' fetch leaves the caller's list unchanged. The outer retry loop, with its connection and exit
' prompts, therefore reacts only to errors raised while the remote object is created.
Imports System.Data.SqlClient
Imports DALC

Public Class BLL_GratuityCalculator
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Answer from the last prompt; the loops repeat only while it equals Retry.
    ''' </summary>
    Private Result As DialogResult


    Public Function InsertGratuityCalculator(ByVal FYear As Integer, ByVal alist_GratuityCalculator As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New GetRemoteClassObject
                Try

                    ' The inner Catch also takes socket errors from this call, so an unreachable
                    ' server returns False with no prompt. Only creating the remote object can
                    ' reach the outer handlers.
                    InsertGratuityCalculator = obj.DALC_InsertGratuityCalculator(FYear, alist_GratuityCalculator, DatabaseName)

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
    ''' Returns the remote call's Boolean. If that call throws, nothing is assigned and the default
    ''' False is returned.
    ''' </summary>
    Public Function DeleteGratuityCalculator(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New GetRemoteClassObject
                Try
                    DeleteGratuityCalculator = obj.DALC_DeleteGratuityCalculator(EmployeeID, HeadID, FYear, DatabaseName)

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
    ''' Hands back, through the ByRef parameter, the first element of the ArrayList that the remote
    ''' call returns; any further elements are ignored.
    ''' </summary>
    Public Sub GetdataGratuityCalculator(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByRef alist_GratuityCalculator As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As New GetRemoteClassObject
                ' Because AllLists starts as an empty list, a failed remote call leaves it empty
                ' rather than Nothing. If the call returns Nothing, AllLists(0) throws instead,
                ' and the next Catch absorbs that too.
                Dim AllLists As New ArrayList
                Try

                    AllLists = obj.DALC_GetDataGratuityCalculator(EmployeeID, HeadID, FYear, DatabaseName)
                Catch ex As Exception
                End Try
                ' If the call failed or returned an empty list, AllLists(0) throws and is caught, and the
                ' caller's list stays as it was passed in.
                Try
                    ' The element is an Object that is converted to ArrayList here; an element of
                    ' another type fails the conversion and is absorbed by the same Catch.
                    alist_GratuityCalculator = AllLists(0)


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
    End Sub


End Class
