' Fetches and saves CIT address data for a financial year through the remote data layer, with a
' prompt-driven retry loop on socket errors. getData runs a query string supplied by the caller
' and returns the first element of the result through a ByRef list. Insert returns the data
' layer's Boolean directly from inside the loop.
Imports System.Windows.Forms
Public Class BLL_CITAdddress

    Inherits bll_UtilFunction
    Dim Result As DialogResult
    ''' <summary>
    ''' SqlQry goes to the data layer exactly as the caller passes it.
    ''' </summary>
    Sub getData(ByVal SqlQry As String, ByVal Fyear As Integer, ByRef alist_CITAddress As ArrayList, ByVal DatabaseName As String)
        ' Result is an instance field shared by both methods. It is cleared here so that an answer
        ' from an earlier call cannot affect this loop's condition.
        Result = Windows.Forms.DialogResult.None
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Dim resultout As ArrayList = New ArrayList
                Try
                    resultout = obj.DALC_GetDataCITAddress(SqlQry, Fyear, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Try
                    ' A result with no first element, or one whose first element is not a list,
                    ' throws here and is swallowed, so alist_CITAddress keeps the value the caller
                    ' passed.
                    alist_CITAddress = resultout(0)
                Catch ex As Exception
                End Try
                Exit Do
            Catch objError As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then Result = Windows.Forms.DialogResult.Retry _
                    Else ExitApplication()
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Sub

    ''' <summary>
    ''' Returns the data layer's result. If that call throws, the error is reported (with a
    ''' retry prompt on connection loss) and the function returns False.
    ''' </summary>
    Function Insert(ByVal Fyear As Integer, ByVal alist_CITAddress As ArrayList, ByVal DatabaseName As String) As Boolean
        Result = Windows.Forms.DialogResult.None
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                Try
                    Return obj.DALC_InsertCITAddress(Fyear, alist_CITAddress, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
                Exit Do
            Catch objError As Net.Sockets.SocketException
                ' Retry here, or No on the exit prompt that follows Cancel, repeats the whole
                ' remote call with a new object.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then Result = Windows.Forms.DialogResult.Retry _
                    Else ExitApplication()
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function
    Sub Delete(ByVal compID As Double, ByVal DatabaseName As String)
    End Sub
End Class
