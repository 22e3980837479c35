''' <summary>
''' Reads, inserts and updates section-detail lists for a financial year through
''' DALC.GetRemoteClassObject inside a retry loop driven by the Result field. The inner Catch around
''' each remote call reports the failure at once through ShowMessageError, labelled "Get Data",
''' "Insert" or "Update", and then lets the method finish. Any exception from the remote call, a
''' SocketException included, is therefore shown as an error instead of being offered for retry.
''' Update also forwards a caller-built StrWhere string to the remote method.
''' </summary>
Public Class BLL_SectionDetail
    Inherits bll_UtilFunction
    'DataObject Declaration
    Dim DALC_SectionDetail As DALC.DALC_SectionDetail

    'EntityClassObject Declaration
    Dim SectionDetail As New Entity.Entity_SectionDetail
    ''' <summary>
    ''' Assigned only by the connection handler and kept between calls on this instance.
    ''' </summary>
    Dim Result As System.Windows.Forms.DialogResult

    Sub getData(ByVal FYear As Int32, ByRef alist_SectionDetail As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim Array As New ArrayList
                Try
                    ' On failure the message is shown, and Array stays the empty list from above.
                    ' The indexing below then throws silently, so the caller's list is not
                    ' replaced.
                    Array = obj.DALC_GetDataSectionDetail(FYear, DatabaseName)
                Catch e As Exception
                    ShowMessageError(e, "Get Data")

                End Try
                Try
                    ' Takes the first element of the remote result as the list. An empty or
                    ' Nothing result throws, and the exception is ignored.
                    alist_SectionDetail = Array(0)
                Catch ex As Exception

                End Try
                ' Reached even after the error message above, so a failed fetch is shown once and
                ' not attempted again.
                Exit Do
            Catch se As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                ' Example: Cancel, then No at the exit prompt, gives Retry, and the loop repeats
                ' with a new remote object.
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
    End Sub

    Function Insert(ByVal FYear As Int32, ByVal alist_SectionDetail As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' If the remote insert throws, the "Insert" message is shown and the function
                    ' returns its default False.
                    Insert = obj.DALC_InsertSectionDetail(FYear, alist_SectionDetail, DatabaseName)
                Catch e As Exception
                    ShowMessageError(e, "Insert")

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

    Function Update(ByVal StrWhere As String, ByVal FYear As Int32, ByVal alist_SectionDetail As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' StrWhere, FYear and the list go to the remote method as received. On an
                    ' exception the "Update" message is shown and False is returned.
                    Update = obj.DALC_SectionDetail(StrWhere, FYear, alist_SectionDetail, DatabaseName)
                Catch e As Exception
                    ShowMessageError(e, "Update")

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
                ' Result is not reset, so the loop condition keeps the field's earlier value.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Function
End Class
