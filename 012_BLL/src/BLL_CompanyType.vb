' Fetches company-type data through a remote data-layer object and hands the first element of the
' reply to the caller through a ByRef list. A SocketException brings up the ShowMessageSrvConn
' prompt, whose answer decides between another attempt and ExitApplication. Other exceptions are
' reported through ShowMessageError.
Imports System.Windows.Forms
Imports DALC
Public Class BLL_CompanyType
    Inherits bll_UtilFunction
    Dim Result As DialogResult

    Public Sub GetdataCompanyType(ByRef alist_CompanyType As ArrayList, DatabaseComp As String)
retry:
        Try

            Dim DALCObj As New GetRemoteClassObject
            Dim array_list As New ArrayList
            Try
                ' If this throws, the exception is passed on to the handlers below,
                ' which offer a retry or report the error.
                array_list = DALCObj.DALC_GetDataCompanyType(DatabaseComp)
            Catch ex3 As Exception
                Throw
            End Try
            Try
                ' An empty reply throws here and the error is discarded, so alist_CompanyType
                ' keeps whatever the caller passed in.
                alist_CompanyType = array_list(0)
            Catch ex4 As Exception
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
            Result = System.Windows.Forms.DialogResult.None
            ShowMessageError(ex, "Get Data")
        End Try
        If Result = System.Windows.Forms.DialogResult.Retry Then
            GoTo retry
        End If
    End Sub

End Class
