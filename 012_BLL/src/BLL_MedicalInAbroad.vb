' Handles MedicalInAbroad data for the client through three operations. A read returns rows
' through a ByRef list, an insert sends a whole list for one year, and a delete is keyed by
' employee, head, year and AYearFrom. Each call goes to a DALC method on a GetRemoteClassObject
' built afresh on every loop pass. Exceptions from the remote call and from unpacking its result
' are swallowed in inner Try blocks. The outer SocketException handler runs only for failures
' outside them and decides, through the shared Result field, whether the pass repeats.
Imports DALC
Imports System.Net.Sockets
Imports Entity
Public Class BLL_MedicalInAbroad
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Per-instance dialog answer used by all three loops; a value of Retry keeps a loop going.
    ''' </summary>
    Private Result As System.Windows.Forms.DialogResult
    Public Sub GetdataMedicalInAbroad(ByVal EmployeeID As Integer, ByVal HeadID As Integer,  _
                                     ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_MedicalInAbroad As ArrayList, _
                                     ByVal DatabaseName As String)
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                ' If the remote call throws, alist remains this empty list.
                Dim alist As New ArrayList
                Try
                    alist = remObject.DALC_GetDataMedicalInAbroad(EmployeeID, HeadID, _
                                                                 FYear, AYearFrom, DatabaseName)
                Catch ex As Exception

                End Try
                Try
                    ' The service nests the rows inside element 0 of its list. An empty list makes
                    ' Item(0) throw, and alist_MedicalInAbroad then keeps its incoming value.
                    alist_MedicalInAbroad = CType(alist.Item(0), ArrayList)
                Catch ex As Exception

                End Try
                ' Ends the loop after one pass even when the call or the unpacking failed, because
                ' those failures never leave the inner blocks.
                Exit Do
            Catch nwException As SocketException
                ' Example: Retry from this prompt, or Cancel followed by No at the exit prompt,
                ' leaves Result at Retry and repeats the body.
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
                ' Result is not touched here, so the loop repeats only if an earlier prompt left
                ' it at Retry.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = System.Windows.Forms.DialogResult.Retry
    End Sub

    ''' <summary>
    ''' If the loop ends through an outer handler, the assignment below never runs and the function
    ''' returns False.
    ''' </summary>
    Public Function InsertMedicalInAbroad(ByVal FYear As Integer, _
                                                ByVal alist_MedicalInAbroad As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    ' Returns the service's result. Exceptions from it never reach the handlers
                    ' below; the function then returns False.
                    InsertMedicalInAbroad = remObject.DALC_InsertMedicalInAbroad(FYear, alist_MedicalInAbroad, DatabaseName)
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
    ''' Unlike the insert, the delete also passes AYearFrom to the service along with employee, head
    ''' and year; it returns the service's Boolean, or False on any failure.
    ''' </summary>
    Public Function DeleteMedicalInAbroad(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, _
                                                ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim remObject As New GetRemoteClassObject
                Try
                    DeleteMedicalInAbroad = remObject.DALC_DeleteMedicalInAbroad(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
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
