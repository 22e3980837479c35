' Carries employee master reads and writes, mail sending and attachment upload to a remote
' data-access object, building a new DALC.GetRemoteClassObject for each call. The read, insert,
' update and copy methods run in a loop. A SocketException prompts the user and repeats the call
' while the answer ends as Retry, and any other error shows a message and ends the loop. The
' remaining methods use no prompts and turn failures into -1, Nothing, False or the exception
' text. Employee data travel as two ArrayLists, a main list and an Ext list, matching the two
' elements of the remote read result.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Entity

Public Class BLL_mstEmployee : Inherits bll_UtilFunction
    ''' <summary>
    ''' Prompt answer kept between calls on this instance. Each socket handler sets it before
    ''' Continue Do, so the loop test never sees a stale value.
    ''' </summary>
    Private Result As DialogResult

    ''' <summary>
    ''' Each output list is set only if the remote result has an ArrayList at that index; with a
    ''' one-element result, alist_mstEmployeeExt keeps the caller's value.
    ''' </summary>
    Public Sub GetdatamstEmployee(ByVal FYear As Integer, ByVal EmployeeId As Integer, ByRef alist_mstEmployee As ArrayList, ByRef alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String)
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim ArrList As ArrayList
        ' The loop ends after a pass with no error. Continue Do goes to the Loop Until test, so it
        ' repeats only while Result is Retry. A general error ends the loop after its message.
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                ArrList = New ArrayList
                Try
                    ArrList = RemoteObject.DALC_GetDatamstEmployee(FYear, EmployeeId, DatabaseName)
                Catch ex As Exception
                    ' Rethrowing passes the error to the handlers below: a SocketException goes to
                    ' the retry prompt, and anything else goes to the message.
                    Throw
                End Try

                Try
                    alist_mstEmployee = CType(ArrList(0), ArrayList)
                Catch ex As Exception
                End Try
                Try
                    alist_mstEmployeeExt = CType(ArrList(1), ArrayList)
                Catch ex As Exception
                End Try
            Catch exsc As Net.Sockets.SocketException
                ' Example: Cancel on the connection prompt and No on the exit prompt give Retry,
                ' so the loop rebuilds the remote object and reads again. Any other exit answer
                ' calls ExitApplication, and if that returns, the loop ends.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ' The loop ends here after the message, whatever an earlier prompt left in
                ' Result.
                ShowMessageError(ex, "Get Data")
                Exit Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
    End Sub


    Public Function GetEmployeeMaxID(ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim IDMax As Integer
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            IDMax = RemoteObject.DALC_GetEmployeeMaxID(FYear, DatabaseName)
        Catch ex As Exception
            IDMax = -1
        End Try
        ' -1 when the remote call fails, as the data layer gives on its own failure.
        GetEmployeeMaxID = IDMax
    End Function

    ''' <summary>
    ''' Returns Nothing when the object cannot be built or the call throws, with no message, so
    ''' callers must test for Nothing.
    ''' </summary>
    Public Function getDataEmployeeList(ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim DS As DataSet
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            DS = RemoteObject.getDataEmployeeList(FYear, DatabaseName)
        Catch ex As Exception
        End Try
        getDataEmployeeList = DS
    End Function

    ''' <summary>
    ''' Returns False when the user stops retrying or a non-socket error occurs; after a Retry the
    ''' whole insert is sent again with the same lists.
    ''' </summary>
    Public Function InsertmstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim Isstored As Boolean
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                Try
                    Isstored = RemoteObject.DALC_InsertmstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
            Catch exsc As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                Exit Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
        InsertmstEmployee = Isstored
    End Function

    ''' <summary>
    ''' Same retry flow as InsertmstEmployee; False also covers a failed or abandoned update.
    ''' </summary>
    Public Function UpdatemstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim Isupdated As Boolean
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                Try
                    Isupdated = RemoteObject.DALC_UpdatemstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
            Catch exsc As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ShowMessageError(ex, "Get Data")
                Exit Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
        UpdatemstEmployee = Isupdated
    End Function

    ''' <summary>
    ''' Same flow again, calling DALC_CopymstEmployee; its error message uses the title
    ''' CopymstEmployee.
    ''' </summary>
    Public Function copymstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim Isupdated As Boolean

        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                Try
                    Isupdated = RemoteObject.DALC_CopymstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)
                Catch ex As Exception
                    Throw
                End Try
            Catch exsc As Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
                Continue Do
            Catch ex As Exception
                ShowMessageError(ex, "CopymstEmployee")
                Exit Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry
        copymstEmployee = Isupdated
    End Function

    ''' <summary>
    ''' Sends a freshly constructed mstEmployeeExt with its FieldCount and converts the reply to
    ''' Boolean. Any failure there gives False, but an error while building the remote object is not
    ''' caught and reaches the caller.
    ''' </summary>
    Public Function CheckMstEmpExtUpdated() As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim EmpObj As mstEmployeeExt
        Dim IsUpdated As Boolean
        RemoteObject = New DALC.GetRemoteClassObject
        Try
            EmpObj = New mstEmployeeExt
            IsUpdated = CType(RemoteObject.CheckMstEmpExtUpdated(EmpObj, EmpObj.FieldCount), Boolean)
        Catch ex As Exception
            IsUpdated = False
        End Try
        CheckMstEmpExtUpdated = IsUpdated
    End Function
    ''' <summary>
    ''' Every argument, including the port and the SSL flag, is passed on as text. The return is
    ''' either the remote reply or, on an exception, the exception message, so both arrive as a
    ''' plain string. Building the remote object is outside the Try and can throw to the caller.
    ''' </summary>
    Public Function sendmessage(ByVal msgsmtp As String, ByVal msgfrom As String, ByVal msgto As String, ByVal msgsubject As String, ByVal msgbody As String, ByVal attachmentpath As String, ByVal msgport As String, ByVal msgpwd As String, ByVal msgssl As String, ByVal cc As String) As String
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim message As String
        RemoteObject = New DALC.GetRemoteClassObject
        Try

            message = RemoteObject.sendmessage_Dalc(msgsmtp, msgfrom, msgto, msgsubject, msgbody, attachmentpath, msgport, msgpwd, msgssl, cc)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return message
    End Function

    ''' <summary>
    ''' Both returns give the same value; any exception, including one while building the remote
    ''' object, leaves it False.
    ''' </summary>
    Public Function TransferAttachmentToServer(ByVal _filebyte As Byte(), ByVal filename As String) As Boolean
        Dim ISSucess As Boolean = False
        Try
            Dim RemoteObject As DALC.GetRemoteClassObject
            RemoteObject = New DALC.GetRemoteClassObject
            ISSucess = RemoteObject.TransferAttachmentToServer_Dalc(_filebyte, filename)
            Return ISSucess
        Catch ex As Exception
        End Try
        Return ISSucess

    End Function

End Class
