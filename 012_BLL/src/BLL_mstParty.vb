' Carries party master reads and writes, and bulk loads from staging data, to a remote data-access
' object, creating a new DALC.GetRemoteClassObject for each call. Most methods share one loop in
' which the remote error is rethrown. A SocketException prompts the user and repeats the call
' while the answer ends as Retry, and any other error shows a message, clears Result to None and
' ends the loop. Functions return False or Nothing whenever the loop ends without a successful
' call. CheckMstPartyExtUpdated skips the prompts and maps failure to False.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Entity

Public Class BLL_mstParty : Inherits bll_UtilFunction

    ''' <summary>
    ''' Prompt answer kept on this instance. Every handler sets it before Continue Do, so the Loop
    ''' Until test reads a fresh value.
    ''' </summary>
    Private Result As DialogResult
    Dim mstParty As Entity_mstParty = New Entity_mstParty()

    ''' <summary>
    ''' alist_mstParty and alist_mstPartyExt are each replaced only when the remote result has an
    ''' ArrayList at index 0 or 1; a missing element leaves the caller's list as it was.
    ''' </summary>
    Public Sub getData(ByVal Fyear As Integer, ByVal PartyID As Integer, ByRef alist_mstParty As ArrayList, ByRef alist_mstPartyExt As ArrayList, ByVal DatabaseName As String)

        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim ArrList As ArrayList
        Do
            Try
                ' Each pass builds a new remote object, so a retry after a SocketException starts
                ' with a newly built one.
                RemoteObject = New DALC.GetRemoteClassObject
                ArrList = New ArrayList
                Try
                    ArrList = RemoteObject.DALC_GetDatamstParty(Fyear, PartyID, DatabaseName)
                Catch ex As Exception
                    ' Throw keeps the original exception, so the handlers below can tell a
                    ' SocketException from other errors.
                    Throw
                End Try

                Try
                    alist_mstParty = CType(ArrList(0), ArrayList)
                Catch ex As Exception
                End Try
                Try
                    alist_mstPartyExt = CType(ArrList(1), ArrayList)
                Catch ex As Exception
                End Try
            Catch exsc As Net.Sockets.SocketException
                ' Example: Cancel then No gives Retry and another attempt with a new remote
                ' object. Cancel then any other answer calls ExitApplication, and if that returns,
                ' the loop ends with that answer in Result.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ' Result is cleared here, so this does not loop again on an earlier Retry answer.
                ShowMessageError(ex, "Get Data")
                Result = Windows.Forms.DialogResult.None
                Continue Do
            End Try
            ' Only a pass whose remote call did not throw reaches here and ends the loop.
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
    End Sub


    ''' <summary>
    ''' Sends a freshly built Entity_mstPartyExt with its FieldCount and converts the reply with
    ''' CType. Failures inside the Try give False, but the remote object is built before the Try, so
    ''' an error there reaches the caller.
    ''' </summary>
    Public Function CheckMstPartyExtUpdated() As Boolean
        Dim IsUpdated As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim MstPartyObj As Entity_mstPartyExt
        RemoteObject = New DALC.GetRemoteClassObject
        Try
            MstPartyObj = New Entity_mstPartyExt
            IsUpdated = CType(RemoteObject.CheckMstPartyExtUpdated(MstPartyObj, MstPartyObj.FieldCount), Boolean)

        Catch ex As Exception
            IsUpdated = False
        End Try
        CheckMstPartyExtUpdated = IsUpdated
    End Function

    ''' <summary>
    ''' Returns False when a non-socket error occurs or the user stops retrying; each Retry resends
    ''' the same two lists.
    ''' </summary>
    Public Function Insert(ByVal Fyear As Integer, ByVal alist_mstParty As ArrayList, ByVal alist_mstPartyExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim Isstored As Boolean
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                Try
                    Isstored = RemoteObject.DALC_InsertmstParty(Fyear, alist_mstParty, alist_mstPartyExt, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
            Catch exsc As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                ' As in getData, None ends the loop after the message, and Isstored stays False.
                Result = Windows.Forms.DialogResult.None
                Continue Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
        Insert = Isstored
    End Function

    ''' <summary>
    ''' sbIds is handed on ByRef, and IsDirectUpload defaults to False when omitted. The result is
    ''' Nothing if the loop ends without a successful call.
    ''' </summary>
    Public Function InsertFromStagingByProc_New(ByVal ds As DataSet, ByRef sbIds As Text.StringBuilder, Optional ByVal IsDirectUpload As Boolean = False) As DataTable
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim ResultTable As DataTable
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                Try
                    ResultTable = RemoteObject.DALC_InsertFromStagingByProc_New(ds, sbIds, IsDirectUpload)


                Catch ex As Exception
                    Throw
                End Try
            Catch exsc As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                Result = Windows.Forms.DialogResult.None
                Continue Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
        Return ResultTable
    End Function
    ''' <summary>
    ''' Returns the remote error list, or Nothing when the loop ends after a non-socket error or an
    ''' abandoned retry.
    ''' </summary>
    Public Function InsertChallanFromStaging(ByVal obj_PushPartyMaster As List(Of Entity_PushChallanMaster)) As List(Of Push_ErrorList)
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim ErrorList As List(Of Push_ErrorList)
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                Try
                    ErrorList = RemoteObject.DALC_InsertChallanFromStaging(obj_PushPartyMaster)
                Catch ex As Exception
                    Throw
                End Try
            Catch exsc As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                Result = Windows.Forms.DialogResult.None
                Continue Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
        Return ErrorList
    End Function
    ''' <summary>
    ''' Same flow as InsertFromStagingByProc_New, but calls DALC_Insert27FromStagingByProc_New with
    ''' the same arguments.
    ''' </summary>
    Public Function Insert27FromStagingByProc_New(ByVal ds As DataSet, ByRef sbIds As Text.StringBuilder, Optional ByVal IsDirectUpload As Boolean = False) As DataTable
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim ResultTable As DataTable
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                Try
                    ResultTable = RemoteObject.DALC_Insert27FromStagingByProc_New(ds, sbIds, IsDirectUpload)


                Catch ex As Exception
                    Throw
                End Try
            Catch exsc As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                Result = Windows.Forms.DialogResult.None
                Continue Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
        Return ResultTable
    End Function

    ''' <summary>
    ''' Takes no year from the caller: the first remote argument is always the fixed value 2011, and
    ''' only alist_mstParty is sent, with no Ext list.
    ''' </summary>
    Public Function Update(ByVal alist_mstParty As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim Isupdated As Boolean
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                Try
                    Isupdated = RemoteObject.DALC_UpdatemstParty(2011, alist_mstParty, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
            Catch exsc As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                Result = Windows.Forms.DialogResult.None
                Continue Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
        Update = Isupdated
    End Function

    Public Sub Delete(ByVal compID As Double, ByVal DatabaseName As String)
    End Sub
End Class
