' Wraps the remote reads, inserts and deletes for MedicalInIndia data, each made through a
' GetRemoteClassObject created on every pass of a Do loop. The read hands rows back through a
' ByRef list, and insert and delete return the service's Boolean. Inner Try blocks swallow every
' exception from the remote calls, so once the remote object exists a pass always reaches Exit Do.
' Failures in building that object go to the outer handlers, which may set the shared Result field
' to Retry.
Imports DALC
Imports System.Net.Sockets
Imports Entity
Public Class BLL_MedicalInIndia
    Inherits bll_UtilFunction

    ''' <summary>
    ''' Shared by the methods of this instance and read by every Loop While; it keeps its value
    ''' between calls.
    ''' </summary>
    Private Result As System.Windows.Forms.DialogResult

    ''' <summary>
    ''' AYearFrom and the other arguments are passed to the service unchanged; this method checks
    ''' none of them.
    ''' </summary>
    Public Sub GetdataMedicalInIndia(ByVal EmployeeID As Integer, ByVal HeadID As Integer,  ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_MedicalInIndia As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Dim alist As New ArrayList
                Try
                    alist = remObject.DALC_GetDataMedicalInIndia(EmployeeID, HeadID,  FYear, AYearFrom, DatabaseName)
                Catch ex As Exception
                End Try
                Try
                    ' Rows arrive as the first element of the result. On an empty result Item(0)
                    ' throws, and alist_MedicalInIndia keeps the caller's value.
                    alist_MedicalInIndia = CType(alist.Item(0), ArrayList)
                Catch ex As Exception
                End Try
                ' The exit is unconditional after the inner blocks, so an empty or failed result
                ' ends the read with no message.
                Exit Do
            Catch nwException As SocketException
                ' Example: Cancel here, then No at the exit prompt, turns Result into Retry, and
                ' the loop runs again with a new remote object.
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
                ' Leaves Result as it was; only an earlier Retry would make the loop repeat after
                ' this message.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub

    ''' <summary>
    ''' When an outer handler ends the loop, the function value is never assigned and the caller
    ''' receives False.
    ''' </summary>
    Public Function InsertMedicalInIndia(ByVal FYear As Integer, _
                                                ByVal alist_MedicalInIndia As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    ' Returns the service's result. Any exception raised inside the call is
                    ' swallowed, and the function then returns False.
                    InsertMedicalInIndia = remObject.DALC_InsertMedicalInIndia(FYear, alist_MedicalInIndia, DatabaseName)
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
    ''' Returns the service's delete result for the four keys, or False when the call fails or the
    ''' loop ends through a handler.
    ''' </summary>
    Public Function DeleteMedicalInIndia(ByVal EmployeeID As Integer, ByVal HeadID As Integer,  ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    DeleteMedicalInIndia = remObject.DALC_DeleteMedicalInIndia(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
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
