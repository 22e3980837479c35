' Passes head-option data for an employee, head and financial year to the data layer for insert,
' delete and fetch, creating a new GetRemoteClassObject on each attempt. Each remote call sits
' inside its own empty Catch, so any failure of the call, socket errors included, is absorbed.
' Inserts and deletes then return False, and the fetch leaves the caller's list as it was. The
' surrounding retry loop with connection and exit prompts only sees errors from creating the
' remote object.
Imports System.Data.SqlClient
Imports DALC

Public Class BLL_HeadOptions
    Inherits bll_UtilFunction
    Private Result As DialogResult


    Public Function InsertHeadOptions(ByVal FYear As Integer, ByVal alist_HeadOptions As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New GetRemoteClassObject
                Try

                    ' Socket errors from this call stop at the inner Catch, so a lost connection
                    ' gives False and shows no retry prompt.
                    InsertHeadOptions = obj.DALC_InsertHeadOptions(FYear, alist_HeadOptions, DatabaseName)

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
    ''' Yields the remote Boolean, or the default False if the call throws, since nothing is
    ''' assigned then.
    ''' </summary>
    Public Function DeleteHeadOptions(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New GetRemoteClassObject
                Try
                    DeleteHeadOptions = obj.DALC_DeleteHeadOptions(EmployeeID, HeadID, FYear, DatabaseName)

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
    ''' Returns its data through the ByRef list as element zero of the ArrayList from the remote
    ''' call; later elements are discarded.
    ''' </summary>
    Public Sub GetdataHeadOptions(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByRef alist_HeadOptions As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As New GetRemoteClassObject
                ' Starting empty means a failed remote call leaves AllLists as an empty list. A
                ' Nothing result from the call instead makes AllLists(0) throw, which is absorbed
                ' below in the same way.
                Dim AllLists As New ArrayList
                Try

                    AllLists = obj.DALC_GetDataHeadOptions(EmployeeID, HeadID, FYear, DatabaseName)
                Catch ex As Exception
                End Try
                ' When the call failed or returned an empty list, AllLists(0) throws and is caught. The
                ' caller's list is then left unchanged.
                Try
                    ' The Object at index zero is converted to ArrayList on assignment; if it is
                    ' another type, the conversion throws and the Catch keeps the caller's list.
                    alist_HeadOptions = AllLists(0)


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
