' Wraps three remote data-layer calls, insert, delete and read, each in a Do loop that repeats
' while the shared Result field holds Retry. Every inner catch swallows exceptions from the data
' layer, socket errors included. A failed call therefore returns False, or leaves the caller's
' list unchanged, with no message shown. The connection prompt only appears when creating the
' remote object fails.
Imports Entity
Imports DALC
Imports System.Net.Sockets
Imports System.Windows.Forms
Public Class BLL_GasWaterElec
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Carries the last prompt answer from one call to the next, and every loop condition reads it.
    ''' </summary>
    Dim Result As DialogResult
#Region "InsertDetailOfTaxDed26"

    Public Function InsertGasWaterElec(ByVal FYear As Integer, ByVal alist_GasWaterElec As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                Try
                    ' A failed insert comes back as False.
                    InsertGasWaterElec = DALCobj.DALC_InsertGasWaterElec(FYear, alist_GasWaterElec, DatabaseName)
                Catch ex As Exception
                End Try
                ' Reached after a success and after a swallowed failure alike.
                Exit Do
            Catch ex As SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ' Result is left as it was, so the loop repeats only if an earlier prompt left
                ' Retry in it.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

#End Region

#Region "DeleteDetailOfTaxDed26"
    Public Function DeleteGasWaterElec(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                Try
                    ' A failed delete likewise comes back as False.
                    DeleteGasWaterElec = DALCobj.DALC_DeleteGasWaterElec(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch ex As Exception
                End Try
                Exit Do
            Catch ex As SocketException
                ' To try again, the user answers Cancel at the connection prompt and then No at
                ' the exit prompt; any other exit answer closes the application.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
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
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function
#End Region

#Region "GetdataDetailOfTaxDed26"


    ''' <summary>
    ''' Nothing is rethrown here. A failed call leaves AllLists empty, indexing it throws, and that
    ''' exception is swallowed too, so the caller's list keeps whatever it held before.
    ''' </summary>
    Public Sub GetdataGasWaterElec(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_GasWaterElec As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                Dim AllLists As New ArrayList
                Try
                    AllLists = DALCobj.DALC_GetDataGasWaterElec(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch ex As Exception
                End Try
                Try
                    ' Only the first element of the returned list is handed back.
                    alist_GasWaterElec = AllLists(0)
                Catch ex As Exception

                End Try
                Exit Do
            Catch ex As SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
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
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Sub

#End Region
End Class
