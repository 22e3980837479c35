' Runs insert, delete and read calls for a tax-deduction detail table through a remote data-layer
' object. Each call sits inside a Do loop that repeats only while the shared Result field holds
' Retry. A SocketException brings up the inherited server-connection prompt; Cancel there leads to
' the exit prompt, where No means another attempt and any other answer calls ExitApplication. Only
' the insert writes CreateLog entries, and only the read rethrows data-layer errors so they can
' reach the socket handler. Check26TableUpdated has no loop and reports any caught failure as
' False.
Imports Entity
Imports DALC
Imports System.Windows.Forms
Imports System.Net.Sockets
Public Class BLL_DetailOfTaxDed26
    Inherits bll_UtilFunction
    ''' <summary>
    ''' This is an instance field, so an answer given during one call is still here when the next
    ''' call's loop condition reads it.
    ''' </summary>
    Dim Result As DialogResult

#Region "CreateLog"
    ''' <summary>
    ''' Appends one line per call; any failure to open or write the file is swallowed, so logging
    ''' never interrupts the caller.
    ''' </summary>
    Sub CreateLog(ByVal Msgg As String, ByVal formName As String, ByVal FunctionName As String)
        Dim objStreamWriter As IO.StreamWriter
        Try
            ' True opens the file for appending, and the file lives in the application's own
            ' directory.
            objStreamWriter = New IO.StreamWriter(My.Application.Info.DirectoryPath & "\LogTDSGold.log", True)
            ' FFF drops trailing zeros of the milliseconds, so the length of the time part varies
            ' from line to line.
            objStreamWriter.WriteLine(DateTime.Now.ToString("yyyyMMdd HH:mm:ss.FFF") & "--" & formName & "--" & FunctionName & "--" & Msgg & "--")
        Catch ex As Exception
        Finally
            ' The writer is Nothing here when the StreamWriter constructor threw, so there is
            ' nothing to flush or close.
            If objStreamWriter IsNot Nothing Then
                objStreamWriter.Flush()
                objStreamWriter.Close()
                objStreamWriter.Dispose()
            End If
        End Try
    End Sub




#End Region

#Region "InsertDetailOfTaxDed26"
    Public Function InsertDetailOfTaxDed26(ByVal FYear As Integer, ByVal alist_DetailOfTaxDed26 As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                ' This catch takes every exception from the call, socket errors included, so the
                ' outer socket handler only sees failures raised while the remote object is
                ' created.
                Try
                    CreateLog("Start", "Bll_DetailOfDed26", "InsertDetailOfTaxDed26")
                    ' On an exception the function value stays at its default of False, and the
                    ' error goes only to the log.
                    InsertDetailOfTaxDed26 = DALCobj.DALC_InsertDetailOfTaxDed26(FYear, alist_DetailOfTaxDed26, DatabaseName)
                    CreateLog("Start Finish", "Bll_DetailOfDed26", "InsertDetailOfTaxDed26")
                Catch ex As Exception
                    CreateLog("Exception = " & ex.Message, "Bll_DetailOfDed26", "InsertDetailOfTaxDed26")
                End Try
                ' Leaves the loop whether the call succeeded or failed and was logged.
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
                ' Result is not changed here, so the loop ends unless Result still holds Retry
                ' from an earlier prompt.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function
#End Region

#Region "DeleteDetailOfTaxDed26"
    Public Function DeleteDetailOfTaxDed26(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                ' Socket errors from the call are swallowed here too, so only a failure while
                ' creating the remote object reaches the retry prompt.
                Try
                    ' A failed delete comes back as False.
                    DeleteDetailOfTaxDed26 = DALCobj.DALC_DeleteDetailOfTaxDed26(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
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
    End Function

#End Region

#Region "GetdataDetailOfTaxDed26"

    ''' <summary>
    ''' Fills the caller's list with the first element of the ArrayList that the data layer returns;
    ''' any other elements are ignored.
    ''' </summary>
    Public Sub GetdataDetailOfTaxDed26(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_DetailOfTaxDed26 As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                Dim AllLists As New ArrayList
                Try
                    AllLists = DALCobj.DALC_GetDataDetailOfTaxDed26(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch ex As Exception
                    ' Rethrown so that a SocketException reaches the retry prompt below instead of
                    ' being lost.
                    Throw
                End Try
                Try
                    ' After a failed call AllLists is still empty, or Nothing if the data layer
                    ' returned that. Index 0 then throws, the error is shown, and the caller's list
                    ' is left unchanged.
                    alist_DetailOfTaxDed26 = AllLists(0)
                Catch ex As Exception
                    Throw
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
                ' Set to None so the loop ends after the error is shown, even if Result held Retry
                ' from an earlier prompt.
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Sub

#End Region

    Public Function Check26TableUpdated() As Boolean
        ' Created outside the Try, so a failure here reaches the caller instead of turning into
        ' False.
        Dim ObjDALC As New DALC.GetRemoteClassObject

        Try
            Dim DFCobj As New Entity.DetailOfTaxDed26
            ' Passes a fresh entity together with its field count, and the data layer decides the
            ' answer.
            Check26TableUpdated = ObjDALC.Check26TableUpdated(DFCobj, DFCobj.FieldCount)
        Catch ex As Exception
            Check26TableUpdated = False
        End Try

    End Function


End Class
