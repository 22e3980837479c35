''' <summary>
''' Handles pre-salary TDS data by employee, head and financial year: inserting a list, deleting an
''' entry, and fetching the stored list into a ByRef argument. Each method wraps one
''' DALC.GetRemoteClassObject call in a loop that runs again while the Result field is Retry. The
''' outer handlers prompt the user after a SocketException and show other errors through
''' ShowMessageError. The inner Catch around each remote call is empty and takes every exception
''' type, so a failed remote call ends the method without a prompt or message.
''' </summary>
Public Class BLL_PreSalTDS
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Shared by the three methods and kept between calls. Only the connection branch assigns it.
    ''' </summary>
    Dim Result As System.Windows.Forms.DialogResult

    ''' <summary>
    ''' No return type is declared, so the result is an Object: whatever the remote insert returns,
    ''' or Nothing if it threw.
    ''' </summary>
    Public Function InsertPreSalTDS(ByVal FYear As Int32, ByVal alist_PreSalTDS As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    InsertPreSalTDS = obj.DALC_InsertPreSalTDS(FYear, alist_PreSalTDS, DatabaseName)
                Catch e As Exception

                End Try
                ' Exit Do is reached whether the insert succeeded or was swallowed, so the insert
                ' runs at most once unless the outer prompt loops.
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

    Public Function DeletePreSalTDS(ByVal EmployeeID As Int32, ByVal HeadID As Int32, ByVal FYear As Int32, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' If the remote delete throws, nothing is assigned and the function returns
                    ' False.
                    DeletePreSalTDS = obj.DALC_DeletePreSalTDS(EmployeeID, HeadID, FYear, DatabaseName)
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

    ''' <summary>
    ''' Replaces alist_PreSalTDS with the first element of the remote result. If nothing comes
    ''' back, Array(0) throws and the caller's list is left as passed.
    ''' </summary>
    Sub GetdataPreSalTDS(ByVal EmployeeID As Int32, ByVal HeadID As Int32, ByVal FYear As Int32, ByRef alist_PreSalTDS As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim Array As New ArrayList
                Try
                    ' If this throws, Array remains the empty list built above, which makes the
                    ' indexing fail the same way an empty result does.
                    Array = obj.DALC_GetDataPreSalTDS(EmployeeID, HeadID, FYear, DatabaseName)
                Catch e As Exception

                End Try
                Try
                    alist_PreSalTDS = Array(0)
                Catch ex As Exception

                End Try
                Exit Do
            Catch se As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    ' Example: answering Cancel and then No sets Result to Retry, so the loop
                    ' builds a new remote object and calls again. Answering Cancel and then
                    ' anything else calls ExitApplication.
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ' Result is not assigned here, so whether the loop repeats depends on the value
                ' the field already holds.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub
End Class
