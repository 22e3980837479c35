' Passes a caller-supplied SqlStr and TableName to one of two service methods and returns the
' DataSet that comes back. Both methods follow the same loop: each pass builds a fresh
' GetRemoteClassObject and makes a single service call. A socket error prompt can repeat the pass,
' and otherwise a failure ends with Nothing returned.
Imports System.Windows.Forms
Public Class BLL_Detail27Q
    Inherits bll_UtilFunction
    Dim Result As DialogResult
    ''' <summary>
    ''' Passes SqlStr and TableName to the service unchanged and returns its DataSet. A failure in
    ''' that call shows an error message and yields Nothing.
    ''' </summary>
    Function GetData(ByVal SqlStr As String, _
                     ByVal TableName As String, _
                     ByVal FYear As Integer, _
                     ByVal DatabaseName As String _
                     ) As DataSet
        Do
            Try
                ' Failures from this constructor reach the outer handlers, which can offer a
                ' retry. Failures from the service call below do not.
                Dim o_GetRemoteClassObject As New DALC.GetRemoteClassObject


                ' This catch takes every exception from the service call, socket errors included.
                ' Such failures are shown once, and the loop ends with Nothing returned instead of
                ' offering a retry.
                Try
                    Return o_GetRemoteClassObject.DALC_Detail27Q_GetData(SqlStr, TableName, FYear, DatabaseName)
                Catch ex As Exception
                    ShowMessageError(ex, "Get Data")
                End Try
                Exit Do
            Catch ex2 As Net.Sockets.SocketException
                ' Result holds the answer to the server-connection prompt. Retry, or a No at the
                ' exit prompt, repeats the pass with a new remote object.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex3 As Exception
                ShowMessageError(ex3, "Get Data")
            End Try
        Loop While Result = DialogResult.Retry
    End Function
    ''' <summary>
    ''' Same shape as GetData but calls the service's main-data method. A failed call shows an
    ''' error message and returns Nothing.
    ''' </summary>
    Function GetDataMain(ByVal SqlStr As String, _
                       ByVal TableName As String, _
                       ByVal FYear As Integer, _
                       ByVal DatabaseName As String _
                       ) As DataSet
        Do
            Try
                Dim o_GetRemoteClassObject As New DALC.GetRemoteClassObject


                ' As in GetData, a failed service call is shown, and GetDataMain returns Nothing
                ' without a retry prompt.
                Try
                    Return o_GetRemoteClassObject.DALC_Detail27Q_GetDataMain(SqlStr, TableName, FYear, DatabaseName)
                Catch ex As Exception
                    ShowMessageError(ex, "Get Data")
                End Try
                Exit Do
            Catch ex2 As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex3 As Exception
                ShowMessageError(ex3, "Get Data")
            End Try
        Loop While Result = DialogResult.Retry
    End Function
End Class
