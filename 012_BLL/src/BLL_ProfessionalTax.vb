''' <summary>
''' Inserts, deletes and fetches professional tax records for a financial year through
''' DALC.GetRemoteClassObject. Inserts take a whole list; deletes and fetches are keyed by employee
''' and head. Every method sits in a Do loop governed by the Result field, which only the
''' SocketException handler sets, to Retry, Cancel-driven exit, or the prompt's answer. The inner
''' Catch around each remote call is empty and catches everything, so remote errors of any kind end
''' the method quietly with default results.
''' </summary>
Public Class BLL_ProfessionalTax
    Inherits bll_UtilFunction

    ''' <summary>
    ''' The last dialog answer for this instance, read by every loop condition in the class.
    ''' </summary>
    Dim Result As System.Windows.Forms.DialogResult

    Public Function InsertProfessionalTax(ByVal FYear As Int32, ByVal alist_ProfessionalTax As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' Returns False when the remote call throws, because the empty Catch below
                    ' absorbs every exception, SocketException included.
                    InsertProfessionalTax = obj.DALC_InsertProfessionalTax(FYear, alist_ProfessionalTax, DatabaseName)
                Catch e As Exception

                End Try
                ' Leaving here ignores any stale Retry in Result, so a finished insert is never
                ' repeated.
                Exit Do
            Catch se As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                ' Example: Cancel at the connection prompt leads to the exit prompt, and No there
                ' sets Retry so the loop tries again.
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ' Any answer other than No at the exit prompt ends the application here.
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Function

    Public Function DeleteProfessionalTax(ByVal EmployeeID As Int32, ByVal HeadID As Int32, ByVal FYear As Int32, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' A remote error leaves the function at False, the same as a remote call that
                    ' returns False.
                    DeleteProfessionalTax = obj.DALC_DeleteProfessionalTax(EmployeeID, HeadID, FYear, DatabaseName)
                Catch e As Exception

                End Try
                Exit Do
            Catch se As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Function

    Sub GetdataProfessionalTax(ByVal EmployeeID As Int32, ByVal HeadID As Int32, ByVal FYear As Int32, ByRef alist_ProfessionalTax As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim Array As New ArrayList
                Try
                    ' A failure here leaves Array as the empty list, so the line below throws and
                    ' the caller's list stays as passed in.
                    Array = obj.DALC_GetDataProfessionalTax(EmployeeID, HeadID, FYear, DatabaseName)
                Catch e As Exception

                End Try
                Try
                    ' The first element of the remote result becomes the caller's list. A missing
                    ' or non-ArrayList element throws, and the Catch ignores it.
                    alist_ProfessionalTax = Array(0)
                Catch ex As Exception

                End Try
                Exit Do
            Catch se As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ' Result keeps its previous value, so the loop condition here depends on earlier
                ' calls on this instance.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub
End Class
