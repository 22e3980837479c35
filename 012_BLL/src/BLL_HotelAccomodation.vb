' Sends hotel-accommodation data to the data layer to insert, delete and fetch it, creating a new
' GetRemoteClassObject on each attempt. Deletes and fetches are keyed by employee, head, financial
' year and the AYearFrom date. Each remote call has its own catch-all, so its failures, socket
' errors included, are absorbed. Inserts and deletes then report False, and the fetch leaves the
' caller's list unchanged. The retry loop with connection and exit prompts only reacts to errors
' raised while the remote object is created.
Imports System.Data.SqlClient
Imports DALC


Public Class BLL_HotelAccomodation
    Inherits bll_UtilFunction
    Private Result As DialogResult

    Public Function InsertHotelAccomodation(ByVal FYear As Integer, ByVal alist_HotelAccomodation As ArrayList, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New GetRemoteClassObject
                Try

                    ' Because the inner Catch also takes socket errors, a failed connection
                    ' returns False and never reaches the retry prompt.
                    InsertHotelAccomodation = obj.DALC_InsertHotelAccomodation(FYear, alist_HotelAccomodation, DatabaseName)

                Catch ex As Exception

                End Try
                Exit Do
            Catch Exp As System.Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch Exp As Exception
                ShowMessageError(Exp, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function


    ''' <summary>
    ''' AYearFrom is passed to the remote delete unchanged as part of the key. If the call throws,
    ''' nothing is assigned and the default False is returned.
    ''' </summary>
    Public Function DeleteHotelAccomodation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Do
            Try
                Dim obj As New GetRemoteClassObject
                Try
                    DeleteHotelAccomodation = obj.DALC_DeleteHotelAccomodation(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)

                Catch ex As Exception
                End Try
                Exit Do
            Catch Exp As System.Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch Exp As Exception
                ShowMessageError(Exp, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function


    ''' <summary>
    ''' Returns element zero of the remote call's ArrayList through the ByRef parameter, and ignores
    ''' any elements after it.
    ''' </summary>
    Public Sub GetdataHotelAccomodation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByRef alist_HotelAccomodation As ArrayList, ByVal DatabaseName As String)
        Do
            Try
                Dim obj As New GetRemoteClassObject
                ' AllLists begins empty, so a failed remote call leaves an empty list rather than
                ' Nothing. A Nothing returned by the call makes AllLists(0) throw, and the next
                ' Catch absorbs that as well.
                Dim AllLists As New ArrayList
                Try

                    AllLists = obj.DALC_GetDataHotelAccomodation(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
                Catch ex As Exception
                End Try
                ' When the call failed or returned an empty list, AllLists(0) throws and is caught, and
                ' the caller's list stays as passed in.
                Try
                    ' Index zero holds an Object that is converted to ArrayList here; if it is of
                    ' another type, the conversion throws and the caller's list stays as passed
                    ' in.
                    alist_HotelAccomodation = AllLists(0)


                Catch ex As Exception
                End Try
                Exit Do
            Catch Exp As System.Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch Exp As Exception
                ShowMessageError(Exp, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Sub


End Class
