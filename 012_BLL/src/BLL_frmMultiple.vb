' Reads four DataSets from the remote data layer, each through a Do loop that repeats while the
' shared Result field holds Retry. An exception from the data-layer call is shown with
' ShowMessageError, and the function then returns Nothing. Because that inner catch also takes
' socket errors, the connection and exit prompts only follow a failure while creating the remote
' object. At those prompts, Cancel and then No tries again, and any other exit answer calls
' ExitApplication.
Imports System.Net.Sockets
Imports System.Windows.Forms
Public Class BLL_frmMultiple
    Inherits bll_UtilFunction
    ''' <summary>
    ''' An instance field read by every loop condition, so an answer from one call carries into the
    ''' next.
    ''' </summary>
    Dim Result As DialogResult
    Public Function getDataAutofill(ByVal Headid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                Try
                    ' Any exception from the data layer is shown to the user, and the method then
                    ' returns Nothing; callers have to check for it.
                    getDataAutofill = DALCobj.DALC_getDataAutofill(Headid, FYear, DatabaseName)
                Catch ex As Exception
                    ShowMessageError(ex, "Get Data")
                End Try
                ' Reached after success and after a reported failure alike, so a failed query is
                ' never retried.
                Exit Do
            Catch ex As SocketException
                ' Any answer other than Cancel is kept as it is, so the loop repeats only when
                ' this prompt itself returns Retry.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ' Result is not reset here, so the loop ends unless an earlier prompt left Retry
                ' in it.
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function
    ''' <summary>
    ''' Same flow as getDataAutofill with an employee id added; a failure again yields Nothing after
    ''' the message.
    ''' </summary>
    Public Function getDataSalary(ByVal Empid As Integer, ByVal Headid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                Try
                    getDataSalary = DALCobj.DALC_getDataSalary(Empid, Headid, FYear, DatabaseName)
                Catch ex As Exception
                    ShowMessageError(ex, "Get Data")
                End Try
                ' Ends the loop after either a result or a shown error.
                Exit Do
            Catch ex As SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function
    ''' <summary>
    ''' Calls DALC_getDataProfessionalTax1 with the same arguments as getDataSalary and handles
    ''' errors in the same way.
    ''' </summary>
    Public Function getDataProfessionalTax(ByVal Empid As Integer, ByVal Headid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                Try
                    getDataProfessionalTax = DALCobj.DALC_getDataProfessionalTax1(Empid, Headid, FYear, DatabaseName)
                Catch ex As Exception
                    ShowMessageError(ex, "Get Data")
                End Try
                Exit Do
            Catch ex As SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function
    ''' <summary>
    ''' Takes no head id; only the employee, year and database go to the data layer.
    ''' </summary>
    Public Function getEmployerContribution_PF(ByVal Empid As Integer,  ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Dim DALCobj As New DALC.GetRemoteClassObject
                Try
                    getEmployerContribution_PF = DALCobj.DALC_getEmployerContribution_PF(Empid,  FYear, DatabaseName)
                Catch ex As Exception
                    ShowMessageError(ex, "Get Data")
                End Try
                ' Ends the loop after either a result or a shown error, so a failed read is not
                ' attempted again.
                Exit Do
            Catch ex As SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function
End Class
