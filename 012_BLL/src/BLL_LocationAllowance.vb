' Gives the client three operations on LocationAllowance data, each forwarded to a DALC method on
' a new GetRemoteClassObject: a fetch into a ByRef list, an insert of a list for one year, and a
' delete by employee, head and year. The remote call and the unpacking sit in Try blocks that
' discard exceptions, so each method normally makes one pass and then leaves its Do loop. Only
' failures outside those blocks reach the outer handlers, where a SocketException can set the
' shared Result to Retry and repeat the pass.
Imports DALC
Imports System.Net.Sockets
Imports Entity
Public Class BLL_LocationAllowance
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Holds the last prompt answer for this instance; the Loop While of every method tests it.
    ''' </summary>
    Private Result As System.Windows.Forms.DialogResult
    Public Sub GetdataLocationAllowance(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByRef alist_LocationAllowance As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Dim alist As New ArrayList
                Try
                    ' If this throws, alist stays the empty list created above, so the Item(0)
                    ' below fails as well.
                    alist = remObject.DALC_GetDataLocationAllowance(EmployeeID, HeadID, FYear, DatabaseName)
                Catch ex As Exception

                End Try
                Try
                    ' The rows are nested as element 0. An empty list or an element that is not an
                    ' ArrayList makes this throw and leaves alist_LocationAllowance unchanged; a
                    ' Nothing element sets it to Nothing.
                    alist_LocationAllowance = CType(alist.Item(0), ArrayList)
                Catch ex As Exception

                End Try
                Exit Do
            Catch nwException As SocketException
                ' Reached only from code outside the inner Try blocks, since those catch every
                ' exception, including a SocketException.
                Result = ShowMessageSrvConn()
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = System.Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ' The error is shown but Result is not changed, so the loop ends unless Result
                ' already held Retry.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub

    Public Function InsertLocationAllowance(ByVal FYear As Integer, _
                                         ByVal alist_LocationAllowance As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    ' Returns the service's result. An exception inside the call is swallowed, and
                    ' the function then returns False.
                    InsertLocationAllowance = remObject.DALC_InsertLocationAllowance(FYear, alist_LocationAllowance, DatabaseName)
                Catch ex As Exception

                End Try
                Exit Do
            Catch nwException As SocketException
                Result = ShowMessageSrvConn()
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = System.Windows.Forms.DialogResult.Retry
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
    ''' Returns the service's answer for the delete; a swallowed call failure or a handled outer
    ''' exception leaves the result at False.
    ''' </summary>
    Public Function DeleteLocationAllowance(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    DeleteLocationAllowance = remObject.DALC_DeleteLocationAllowance(EmployeeID, HeadID, FYear, DatabaseName)
                Catch ex As Exception

                End Try
                Exit Do
            Catch nwException As SocketException
                Result = ShowMessageSrvConn()
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = System.Windows.Forms.DialogResult.No Then
                        Result = System.Windows.Forms.DialogResult.Retry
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
