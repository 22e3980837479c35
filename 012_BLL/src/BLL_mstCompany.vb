' Reads, numbers, inserts and updates company master data through the remote data layer. A read
' splits the reply into two ByRef lists, element 0 into alist_mstCompany and element 1 into
' alist_mstCompanyExt, while insert and update send both lists together. GetCompanyMaxID stands
' apart: it makes one attempt and reports failure only as -1. The other three methods rethrow
' data-layer errors to outer handlers that share the Result field. A SocketException can lead
' through the connection and exit prompts back to the retry label, while other errors are shown
' and Result is reset to None.
Imports System.Windows.Forms
Imports DALC
Public Class BLL_mstCompany
    Inherits bll_UtilFunction
    Dim Result As DialogResult

    Public Sub GetdatamstCompany(CompanyId As Integer, ByRef alist_mstCompany As ArrayList, ByRef alist_mstCompanyExt As ArrayList, DatabaseName As String)
retry:
        Try
            Dim DALCObj As New GetRemoteClassObject
            Dim array_list As New ArrayList
            Try
                ' If this throws, the error is passed to the handlers below.
                array_list = DALCObj.DALC_GetDatamstCompany(CompanyId, DatabaseName)
            Catch ex5 As Exception
                Throw
            End Try
            Try
                ' An empty reply throws here and the error is discarded. The next step fails the
                ' same way, so neither ByRef list changes.
                alist_mstCompany = array_list(0)
            Catch ex5 As Exception
            End Try
            Try
                ' This step is independent of the one above. A one-element reply fills
                ' alist_mstCompany, then fails on index 1 here, and that error is discarded, so
                ' alist_mstCompanyExt keeps the caller's value.
                alist_mstCompanyExt = array_list(1)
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
            ' Resetting Result to None keeps a Retry stored by an earlier socket error in this
            ' instance from sending control back to retry.
            Result = System.Windows.Forms.DialogResult.None
            ShowMessageError(ex, "Get Data")
        End Try
        If Result = System.Windows.Forms.DialogResult.Retry Then
            GoTo retry
        End If
    End Sub


    Public Function GetCompanyMaxID(DatabaseName As String) As Integer
        Try
            ' Any failure returns -1, with no message and no retry prompt.
            GetCompanyMaxID = (New GetRemoteClassObject).DALC_GetCompanyMaxID(DatabaseName)
        Catch ex As Exception
            GetCompanyMaxID = -1
        End Try
    End Function

    Public Function InsertmstCompany(FYear As Double, alist_mstCompany As ArrayList, alist_MstCompanyExt As ArrayList, DatabaseName As String) As Boolean
retry:

        Try
            Dim DALCObj As New GetRemoteClassObject
            Try
                ' This returns the data layer's result. If the call throws, the error is passed
                ' to the handlers below.
                InsertmstCompany = DALCObj.DALC_InsertmstCompany(FYear, alist_mstCompany, alist_MstCompanyExt, DatabaseName)
            Catch ex5 As Exception
                ' Throw keeps the original exception, so a SocketException reaches the connection
                ' prompt, and a retried insert resends the same two lists.
                Throw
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
            Result = System.Windows.Forms.DialogResult.None
            ShowMessageError(ex, "Get Data")
        End Try
        ' An insert that fails and is not retried returns False, since the function value was
        ' never assigned.
        If Result = System.Windows.Forms.DialogResult.Retry Then
            GoTo retry
        End If

    End Function


    Public Function UpdatemstCompany(FYear As Double, alist_mstCompany As ArrayList, alist_mstCompanyExt As ArrayList, CompanyID As String, DatabaseName As String) As Boolean
retry:

        Try
            Dim DALCObj As New GetRemoteClassObject
            Try
                ' As with the insert, a failed call is passed to the handlers below.
                UpdatemstCompany = DALCObj.DALC_UpdatemstCompany(FYear, alist_mstCompany, alist_mstCompanyExt, CompanyID, DatabaseName)
            Catch ex5 As Exception
                Throw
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
            Result = System.Windows.Forms.DialogResult.None
            ShowMessageError(ex, "Get Data")
        End Try
        If Result = System.Windows.Forms.DialogResult.Retry Then
            GoTo retry
        End If
    End Function
End Class
