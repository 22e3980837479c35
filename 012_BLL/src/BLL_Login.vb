' Passes login and registration requests to a remote data-access object, creating a new
' DALC.GetRemoteClassObject for each call. Only GetdataCompList reacts to a lost connection: it
' prompts the user in a loop to retry or exit. The other methods swallow every exception, so a
' failure looks like an ordinary result such as 0, False or unchanged arguments. GetRegYearMU also
' copies two remote values into the Shared fields, which hold one value for the whole process.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Entity
Public Class BLL_Login : Inherits bll_UtilFunction

    ''' <summary>
    ''' Last prompt answer, kept between calls on this instance and read by the Loop Until test.
    ''' </summary>
    Private Result As DialogResult

    Public Shared CDKey_MU As String = String.Empty
    Public Shared RegID_MU As String = String.Empty


    ''' <summary>
    ''' alist_CompanyList is replaced only when the remote result has an ArrayList at index 0;
    ''' otherwise the caller keeps what it passed in.
    ''' </summary>
    Public Sub GetdataCompList(ByRef alist_CompanyList As ArrayList)
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim ArrList As ArrayList
        Do
            Try
                RemoteObject = New DALC.GetRemoteClassObject
                ArrList = New ArrayList
                ' The When filter lets a SocketException reach the outer handler. Any other remote
                ' error is dropped and ArrList stays empty, so the index below throws and that
                ' error is swallowed too.
                Try
                    ArrList = RemoteObject.DALC_login_GetdataCompList()
                Catch ex As Exception When Not TypeOf ex Is Net.Sockets.SocketException
                End Try

                Try
                    alist_CompanyList = CType(ArrList(0), ArrayList)
                Catch ex As Exception
                End Try
            Catch exsc As Net.Sockets.SocketException
                ' Example: answering Cancel and then No to the exit prompt sets Result to Retry,
                ' so the loop builds a new remote object and calls again. A first answer other
                ' than Cancel stays in Result and repeats the loop only if it is Retry.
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
                ' Errors outside the filtered call, such as building the remote object, land here;
                ' setting None ends the loop after the message.
                Result = Windows.Forms.DialogResult.None
                Continue Do
            End Try
            Exit Do
        Loop Until Result <> Windows.Forms.DialogResult.Retry

    End Sub

    Public Function ConnectionType() As Integer
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim SaveResult As Integer
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            SaveResult = RemoteObject.DALC_login_Connection()
        Catch ex As Exception
        End Try
        ConnectionType = SaveResult
    End Function
    ''' <summary>
    ''' If the year call fails, this returns 0 and leaves both Shared fields as they were; if a
    ''' property read fails afterwards, the fetched year is still returned.
    ''' </summary>
    Public Function GetRegYearMU() As Integer
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim YearMU As Integer
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            YearMU = RemoteObject.DALC_login_GetRegYearMU()
            CDKey_MU = RemoteObject.CDKey_MU
            RegID_MU = RemoteObject.RegID_MU
        Catch ex As Exception
        End Try
        GetRegYearMU = YearMU
    End Function

    ''' <summary>
    ''' Function to check User_Count (which stores all the valid User_Name)
    ''' </summary>
    ''' <param name="ClientName">User_Name</param>
    ''' <returns>If user in User table then True else False.</returns>
    Public Function IfValidClient(ByVal ClientName As String, ByVal IsCombo As Boolean) As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Dim IsValidClient As Boolean
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            IsValidClient = RemoteObject.DALC_login_IfValidClient(ClientName, IsCombo)
        Catch ex As Exception
        End Try
        IfValidClient = IsValidClient
    End Function
    ''' <summary>
    ''' Errors are dropped, so the caller gets no sign of failure.
    ''' </summary>
    Public Sub RemoveClientName(ByVal ClientName As String)
        Dim RemoteObject As DALC.GetRemoteClassObject

        Try
            RemoteObject = New DALC.GetRemoteClassObject
            RemoteObject.DALC_login_RemoveClientName(ClientName)
        Catch ex As Exception
        End Try

    End Sub
    
    Public Sub SaveRegistrationInfo(ByRef ActivedYear As Double, ByRef NoOfUser As Integer, _
                                    ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
        Dim RemoteObject As DALC.GetRemoteClassObject
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            RemoteObject.SaveRegistrationInfo(ActivedYear, NoOfUser, CheckNoOfUserFilePath, RegistrtionID)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub SaveNewActKey(ByVal CDKey As String, ByVal RegId As String, ByVal NoOfUser As Integer, _
                             ByVal RegYear As String)
        Dim RemoteObject As DALC.GetRemoteClassObject
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            RemoteObject.SaveNewActKey(CDKey, RegId, NoOfUser, RegYear)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub ReadRegistrationInfo(ByRef SavedFyear As Double, ByRef SavedNoOfUser As Integer, _
                                    ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
        Dim RemoteObject As DALC.GetRemoteClassObject
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            RemoteObject.ReadRegistrationInfo(SavedFyear, SavedNoOfUser, CheckNoOfUserFilePath, RegistrtionID)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' On any exception the function value is never set, so it returns False.
    ''' </summary>
    Public Function IsExitApplication(ByVal ClientName As String, ByVal IsInternetAvailable As Boolean, _
                                      ByRef RemainingHours As Long, ByVal RegistrtionID As String) As Boolean
        Dim RemoteObject As DALC.GetRemoteClassObject
        Try
            RemoteObject = New DALC.GetRemoteClassObject
            IsExitApplication = RemoteObject.IsExitApplication(ClientName, IsInternetAvailable, RemainingHours, RegistrtionID)
        Catch ex As Exception
        End Try
    End Function

End Class
