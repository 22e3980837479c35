' Wraps BLL_Login for the login screen. It reads the company list into alist_CompanyList with a
' forward cursor exposed through Data_CompanyList. It also passes registration, client and
' connection checks through to a new BLL_Login each time, storing it in bll_login. The
' pass-through methods swallow exceptions, so a failing call returns 0 or False, or does nothing.
' GetRegYearMU refreshes the shared CDKey_MU and RegID_MU fields.
Imports Entity
Imports BLL
Public Class Ctrl_Login
#Region "For Multiuser Restriction"
    ''' <summary>
    ''' These are Shared so any code can read the values copied from BLL.BLL_Login by GetRegYearMU.
    ''' They hold String.Empty until that method or other code assigns them.
    ''' </summary>
    Public Shared CDKey_MU As String = String.Empty
    Public Shared RegID_MU As String = String.Empty
#End Region
    Dim alist_CompanyList As New ArrayList
    Public Data_CompanyList As New mstCompany
    Public bll_login As BLL_Login
    Dim intCon As Integer
    Dim row_CompanyList As Double

#Region " Read Company Information "

    Public Sub GetdataCompList()
        row_CompanyList = 0
        Dim bll As New BLL_Login
        bll.GetdataCompList(alist_CompanyList)
        ' Count is checked instead of catching an exception. On an empty list, Data_CompanyList
        ' keeps whatever object it held before.
        If alist_CompanyList.Count > 0 Then
            Data_CompanyList = alist_CompanyList.Item(row_CompanyList)
        End If
    End Sub
    Public Function CountCompList() As Double
        Try
            CountCompList = alist_CompanyList.Count
        Catch ex As Exception
        End Try

    End Function
    Public Function MoveNextCompList() As Boolean
        Try
            row_CompanyList += 1
            Data_CompanyList = alist_CompanyList.Item(row_CompanyList)
            MoveNextCompList = True
        Catch ex As Exception
            MoveNextCompList = False
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other controllers' init methods, this returns False when the list is empty, so
    ''' callers can tell whether a first company exists.
    ''' </summary>
    Public Function InitCompList() As Boolean
        row_CompanyList = 0
        Try
            Data_CompanyList = alist_CompanyList.Item(row_CompanyList)
            InitCompList = True
        Catch ex As Exception
            InitCompList = False
        End Try
    End Function


#End Region

    Public Function CheckConnectionType() As Integer
        Try
            bll_login = New BLL_Login
            ' The result is also kept in intCon; on failure the function returns 0.
            intCon = bll_login.ConnectionType()
            CheckConnectionType = intCon
        Catch ex As Exception
        End Try

    End Function

    Public Function GetRegYearMU() As Integer
        Try
            bll_login = New BLL_Login
            Dim ActiveYear As Integer = bll_login.GetRegYearMU()
            CDKey_MU = BLL.BLL_Login.CDKey_MU
            RegID_MU = BLL.BLL_Login.RegID_MU
            GetRegYearMU = ActiveYear
        Catch ex As Exception
        End Try
    End Function

    Public Function IfValidClient(ByVal ClientName As String, ByVal IsCombo As Boolean) As Boolean
        Try
            bll_login = New BLL_Login
            IfValidClient = bll_login.IfValidClient(ClientName, IsCombo)
        Catch ex As Exception
        End Try
    End Function

    Public Sub RemoveClientName(ByVal ClientName As String)
        Try
            bll_login = New BLL_Login
            bll_login.RemoveClientName(ClientName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ActivedYear and NoOfUser are passed on ByRef, so if the BLL assigns them the caller sees the
    ''' new values.
    ''' </summary>
    Public Sub SaveRegistrationInfo(ByRef ActivedYear As Double, ByRef NoOfUser As Integer, ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
        Try
            bll_login = New BLL_Login
            bll_login.SaveRegistrationInfo(ActivedYear, NoOfUser, CheckNoOfUserFilePath, RegistrtionID)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SaveNewActKey(ByVal CDKey As String, ByVal RegId As String, ByVal NoOfUser As Integer, ByVal RegYear As String)
        Try
            bll_login = New BLL_Login
            bll_login.SaveNewActKey(CDKey, RegId, NoOfUser, RegYear)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ReadRegistrationInfo(ByRef SavedFyear As Double, ByRef SavedNoOfUser As Integer, ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
        Try
            bll_login = New BLL_Login
            bll_login.ReadRegistrationInfo(SavedFyear, SavedNoOfUser, CheckNoOfUserFilePath, RegistrtionID)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' RemainingHours is passed through ByRef in the same way. If the BLL throws, the result is
    ''' False.
    ''' </summary>
    Public Function IsExitApplication(ByVal ClientName As String, ByVal IsInternetAvailable As Boolean, ByRef RemainingHours As Long, ByVal RegistrtionID As String) As Boolean
        Try
            bll_login = New BLL_Login
            IsExitApplication = bll_login.IsExitApplication(ClientName, IsInternetAvailable, RemainingHours, RegistrtionID)
        Catch ex As Exception
        End Try
    End Function

End Class
