''' <summary>
''' Reads, inserts and updates party special-rate lists for a financial year through
''' DALC.GetRemoteClassObject. Each call runs inside a loop that repeats while the Result field is
''' Retry. The inner Catch blocks use an exception filter: a SocketException passes through to the
''' outer handler, which prompts the user to retry or exit, while any other failure of the remote
''' call is dropped without a message. getData fills its ByRef list from the first element of the
''' remote result. Insert and Update return the remote Boolean, or False when the call failed.
''' </summary>
Public Class BLL_PartySpecialRate
    Inherits bll_UtilFunction
    'DataObject Declaration
    Dim DALC_PartySpecialRate As DALC.DALC_PartySpecialRate

    'EntityClassObject Declaration
    Dim PartySpecialRate As New Entity.Entity_PartySpecialRate
    ''' <summary>
    ''' Holds the last prompt answer for this instance. Only the SocketException branch assigns it,
    ''' so the value carries over between calls.
    ''' </summary>
    Dim Result As System.Windows.Forms.DialogResult

    Sub getData(ByVal FYear As Int32, ByRef alist_PartySpecialRate As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Dim Array As New ArrayList
                Try
                    ' If this throws a non-network error, Array stays the empty list created
                    ' above. The indexing below then fails and the caller's list keeps its old
                    ' contents.
                    Array = obj.DALC_GetDataPartySpecialRate(FYear, DatabaseName)
                Catch e As Exception When Not TypeOf e Is Net.Sockets.SocketException

                End Try
                Try
                    ' A result with no elements, a Nothing result, or a first element that is not
                    ' an ArrayList throws here, and the empty Catch hides it.
                    alist_PartySpecialRate = Array(0)
                Catch ex As Exception

                End Try
                ' Reached after both inner blocks whether or not data arrived, so a non-network
                ' failure is never retried.
                Exit Do
            Catch se As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                ' Example: Cancel at the connection prompt, then No at the exit prompt, turns
                ' Result into Retry, and the loop rebuilds the remote object and fetches again.
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ' Only errors outside the filtered remote call, such as building the remote
                ' object, land here, and Result is left as it was.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub

    Function Insert(ByVal FYear As Int32, ByVal alist_PartySpecialRate As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' The function keeps its default False if the filter below lets a non-network
                    ' error be dropped.
                    Insert = obj.DALC_InsertPartySpecialRate(FYear, alist_PartySpecialRate, DatabaseName)
                Catch e As Exception When Not TypeOf e Is Net.Sockets.SocketException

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

    Function Update(ByVal FYear As Int32, ByVal alist_PartySpecialRate As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As DALC.GetRemoteClassObject = New DALC.GetRemoteClassObject
                Try
                    ' The same filtered Catch applies here as in Insert. A False return can come
                    ' either from the remote call itself or from a dropped error.
                    Update = obj.DALC_PartySpecialRate(FYear, alist_PartySpecialRate, DatabaseName)
                Catch e As Exception When Not TypeOf e Is Net.Sockets.SocketException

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
End Class
