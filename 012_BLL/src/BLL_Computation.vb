' Fetches a DataSet of computation data for one employee and financial year from the remote data
' layer, repeating the call while the user asks to retry after a socket error. Any other error is
' shown, and the function then returns Nothing.
Imports System.Windows.Forms
Public Class BLL_Computation
    Inherits bll_UtilFunction
    Dim Result As DialogResult
   
    Function getComputationData(ByVal EmployeeId As Integer, _
                                ByVal FYear As Integer, _
                                ByVal DatabaseName As String _
                                ) As DataSet
        Do
            Try
                Dim o_GetRemoteClassObject As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Return o_GetRemoteClassObject.DALC_GetComputationData(EmployeeId, FYear, DatabaseName)
            Catch ex2 As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                ' The exit prompt appears only after Cancel, and answering No there sets Retry, so
                ' the loop runs again with a new remote object.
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
                Result = DialogResult.None
            End Try
        Loop While Result = DialogResult.Retry
    End Function
End Class
