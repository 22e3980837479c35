' Exposes the program's data-access layer as a single remotable object, so a client holding a
' reference can run queries and inserts, updates and deletes in the hosting process. Almost every
' public method creates a fresh helper object, forwards its arguments unchanged and returns that
' helper's result, so no data is shared between calls. The only instance state is the disposal
' flag, and the remoting lease is kept short. A few methods add behaviour of their own: they
' swallow exceptions, write log entries, read licence files from disk, or decompress and
' deserialize a byte payload into a string dictionary that is then used for a query. That byte
' path needs the client to apply BinaryFormatter serialization and then BZip2 compression, which
' GetByteList reverses.
Imports System.Text

''' <summary>
''' Because the class inherits MarshalByRefObject, a client gets a proxy and each call runs where
''' the object was created. Since no method keeps state between calls, the methods can be called in
''' any order and from any client.
''' </summary>
<Serializable>
Public Class GetRemoteClassObject
    Inherits MarshalByRefObject
    Implements IDisposable

    <System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand, _
     Flags:=System.Security.Permissions.SecurityPermissionFlag.Infrastructure)> _
Public Overrides Function InitializeLifetimeService() As Object
        ' The base lease is reused and only tuned here. Its timing properties may only be changed
        ' while it is still in the Initial state, which is why the assignments are guarded by the
        ' state check.
        Dim lease As System.Runtime.Remoting.Lifetime.ILease = DirectCast(MyBase.InitializeLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
        If lease.CurrentState = System.Runtime.Remoting.Lifetime.LeaseState.Initial Then
            ' The object lives 10 seconds after activation unless it is renewed. Each call lifts
            ' the remaining time to at least 3 seconds. For example, a call 9 seconds in, with 1
            ' second left, raises it to 3. A sponsor gets up to 60 seconds to answer a renewal
            ' request before the lease is allowed to expire.
            lease.InitialLeaseTime = TimeSpan.FromSeconds(10)
            lease.SponsorshipTimeout = TimeSpan.FromSeconds(60)
            lease.RenewOnCallTime = TimeSpan.FromSeconds(3)
        End If
        Return lease
    End Function
#Region "Form Function"
#Region "frmMultiple"


    ''' <summary>
    ''' Looks up the autofill data set for a head and year. Any exception raised while creating the
    ''' helper or querying is caught and dropped, so the caller gets Nothing instead of an error.
    ''' The three methods that follow work the same way.
    ''' </summary>
    Public Function DALC_getDataAutofill(ByVal Headid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Try
            Dim oDALC_frmMultiple As New DALC_frmMultiple
            Return oDALC_frmMultiple.GetDataAutoFill(Headid, FYear, DatabaseName)
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns the basic salary data set for one employee and head. A failure yields Nothing, not
    ''' an exception.
    ''' </summary>
    Public Function DALC_getDataSalary(ByVal Empid As Integer, ByVal Headid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Try
            Dim oDALC_frmMultiple As New DALC_frmMultiple
            Return oDALC_frmMultiple.GetBasicSalary(Empid, Headid, FYear, DatabaseName)
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns the professional tax rows for an employee and head. Errors are swallowed, so the
    ''' caller gets Nothing.
    ''' </summary>
    Public Function DALC_getDataProfessionalTax1(ByVal Empid As Integer, ByVal Headid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Try
            Dim oDALC_frmMultiple As New DALC_frmMultiple
            Return oDALC_frmMultiple.GetProfessionalTax(Empid, Headid, FYear, DatabaseName)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the provident fund employer contribution for an employee. Unlike the methods above
    ''' it takes no head id, and it also returns Nothing on failure.
    ''' </summary>
    Public Function DALC_getEmployerContribution_PF(ByVal Empid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Try
            Dim oDALC_frmMultiple As New DALC_frmMultiple
            Return oDALC_frmMultiple.GetEmployerContribution_PF(Empid, FYear, DatabaseName)
        Catch ex As Exception
        End Try
    End Function

#End Region
    ''' <summary>
    ''' Runs the caller's query text against the named database for the given year and returns the
    ''' filled data set. There is no Try block here, so a failure in the helper propagates to the
    ''' remote caller as an exception.
    ''' </summary>
    Public Function DALC_GetRecordInDS(ByVal QueStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim oDALC_GetDataSet As New DALC_GetDataSet
        Dim ds As DataSet = oDALC_GetDataSet.GetRecordInDS(QueStr, FYear, DatabaseName)
        Return ds
    End Function
#Region "Login"
    ''' <summary>
    ''' Reads the activation key, which is the first line of the first settings file that exists
    ''' among six fixed locations. Any failure, including finding no file at all, gives an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property CDKey_MU() As String
        Get
            Try
                Dim strFilePath As String = String.Empty
                ' The probe order matters because the first match wins. It checks TTTT on the
                ' GlobalMySqlDrivepath drive, then NTBM on that drive, then NTBM under the
                ' application folder, then ENBM on the drive, then ENBM under the application
                ' folder, and finally TTTT under the application folder.
                If System.IO.File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsTTTT.ini") = True Then
                    strFilePath = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsTTTT.ini"
                ElseIf System.IO.File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsNTBM.ini") = True Then
                    strFilePath = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsNTBM.ini"
                ElseIf IO.File.Exists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsNTBM.ini") = True Then
                    strFilePath = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsNTBM.ini"
                ElseIf System.IO.File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsENBM.ini") = True Then
                    strFilePath = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\regGQSettingsENBM.ini"
                ElseIf IO.File.Exists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini") = True Then
                    strFilePath = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsENBM.ini"

                ElseIf IO.File.Exists(My.Application.Info.DirectoryPath & "\Settings\regGQSettingsTTTT.ini") = True Then
                    strFilePath = My.Application.Info.DirectoryPath & "\Settings\regGQSettingsTTTT.ini"
                End If

                Dim strLine As String
                ' If none of the files exists, strFilePath is still empty. The StreamReader
                ' constructor then throws, and the Catch turns that into String.Empty.
                Dim objReader As New System.IO.StreamReader(strFilePath)
                ' Only the first line is read. If the file exists but is empty, ReadLine returns
                ' Nothing, so the property returns Nothing rather than an empty string.
                strLine = objReader.ReadLine
                Return strLine

            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Builds the registration id. The first of two library files found beside the application
    ''' decides which BasicAuth type produces the hash. If neither file is present, the value comes
    ''' from makeString19Charlong with an empty argument.
    ''' </summary>
    Public ReadOnly Property RegID_MU() As String
        Get
            Try
                ' FExpress.dll is checked before ExpressDisk.dll, so if both files are present
                ' only the ExtExpress type is used.
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then
                    Try
                        Dim aryTemp As String() = {"<auth-key>"}
                        Dim oBasic As New ExtExpress.BasicAuth(aryTemp)
                        Return oBasic.getHashType()
                    Catch ex As Exception
                        ' A failure inside either library branch returns Nothing, while a failure
                        ' anywhere else returns String.Empty through the outer Catch. Callers may
                        ' therefore see either value.
                        Return Nothing
                    End Try
                End If

                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then
                    Try
                        Dim aryTemp As String() = {"<auth-key>"}
                        Dim oBasic As New Express.BasicAuth(aryTemp)
                        Return oBasic.getHashType()
                    Catch ex As Exception
                        Return Nothing
                    End Try
                End If

                ' This is reached only when neither library file exists.
                Return makeString19Charlong("")
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The login helpers below each create their own DALC_Login instance per call. Any result that
    ''' must survive between calls lives in the helper's storage, not in this object.
    ''' </summary>
    Public Function DALC_login_GetdataCompList() As ArrayList
        Dim oDALC_Login As New DALC_Login
        Return oDALC_Login.GetdataCompList()
    End Function

    Public Function DALC_login_GetRegYearMU() As Integer
        Dim oDALC_Login As New DALC_Login
        Return oDALC_Login.GetRegYearMU()
    End Function

    ''' <summary>
    ''' Checks whether the client name is valid. IsCombo is passed straight through, so its effect
    ''' is decided entirely by DALC_Login.IfValidClient.
    ''' </summary>
    Public Function DALC_login_IfValidClient(ByVal ClientName As String, ByVal IsCombo As Boolean) As Boolean
        Dim oDALC_Login As New DALC_Login
        Return oDALC_Login.IfValidClient(ClientName, IsCombo)
    End Function

    Public Sub DALC_login_RemoveClientName(ByVal ClientName As String)
        Dim oDALC_Login As New DALC_Login
        oDALC_Login.RemoveClientName(ClientName)
    End Sub

    ''' <summary>
    ''' SavedFyear and SavedNoOfUser are ByRef, so the values the helper reads from the registration
    ''' file come back to the caller through these arguments.
    ''' </summary>
    Public Sub ReadRegistrationInfo(ByRef SavedFyear As Double, ByRef SavedNoOfUser As Integer, ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
        Dim oDALC_Login As New DALC_Login
        oDALC_Login.ReadRegistrationInfo(SavedFyear, SavedNoOfUser, CheckNoOfUserFilePath, RegistrtionID)
    End Sub
    ''' <summary>
    ''' ActivedYear and NoOfUser are ByRef, so any change the helper makes while saving is visible
    ''' to the caller afterwards.
    ''' </summary>
    Public Sub SaveRegistrationInfo(ByRef ActivedYear As Double, ByRef NoOfUser As Integer, ByVal CheckNoOfUserFilePath As String, ByVal RegistrtionID As String)
        Dim oDALC_Login As New DALC_Login
        oDALC_Login.SaveRegistrationInfo(ActivedYear, NoOfUser, CheckNoOfUserFilePath, RegistrtionID)
    End Sub
    ''' <summary>
    ''' Stores a new activation key together with the registration id, user count and registration
    ''' year. RegYear is a String here, while ReadRegistrationInfo and SaveRegistrationInfo carry
    ''' the year as a Double.
    ''' </summary>
    Public Sub SaveNewActKey(ByVal CDKey As String, ByVal RegId As String, ByVal NoOfUser As Integer, ByVal RegYear As String)
        Dim oDALC_Login As New DALC_Login
        oDALC_Login.SaveNewActKey(CDKey, RegId, NoOfUser, RegYear)
    End Sub

    ''' <summary>
    ''' Returns whether the application should exit for this client. RemainingHours is ByRef and
    ''' comes back filled by the helper. IsInternetAvailable is forwarded so the helper can decide
    ''' which check to apply.
    ''' </summary>
    Public Function IsExitApplication(ByVal ClientName As String, ByVal IsInternetAvailable As Boolean, ByRef RemainingHours As Long, ByVal RegistrtionID As String) As Boolean
        Dim oDALC_Login As New DALC_Login
        Return oDALC_Login.IsExitApplication(ClientName, IsInternetAvailable, RemainingHours, RegistrtionID)
    End Function

#End Region
    
    ''' <summary>
    ''' Returns the integer produced by DALC_GlobalVar.GetConnetion. Its meaning is defined by that
    ''' helper.
    ''' </summary>
    Public Function DALC_login_Connection() As Integer
        Dim oDALC_GlobalVar As New DALC_GlobalVar
        Return oDALC_GlobalVar.GetConnetion
    End Function
#End Region

#Region "Ded80GG"
    ''' <summary>
    ''' This section and most of the ones below follow the same triple. Insert takes the year and an
    ''' ArrayList of field values, Delete takes the employee id and year, and GetData takes the
    ''' company id and year. Each returns the helper's result unchanged.
    ''' </summary>
    Public Function DALC_InsertDed80GG(ByVal FYear As Integer, ByVal alist_Ded80GG As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_Ded80GG As New DALC_Ded80GG
        Return oDALC_Ded80GG.InsertDed80GG(FYear, alist_Ded80GG, DatabaseName)
    End Function
    Public Function DALC_DeleteDed80GG(ByVal EmployeeID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_Ded80GG As New DALC_Ded80GG
        Return oDALC_Ded80GG.DeleteDed80GG(EmployeeID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataDed80GG(ByVal CompanyId As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_Ded80GG As New DALC_Ded80GG
        Return oDALC_Ded80GG.GetDataDed80GG(CompanyId, FYear, DatabaseName)
    End Function
#End Region

#Region "mstCompanyType"
    ''' <summary>
    ''' The company-type lookup takes only a database name and no financial year, so it reads from
    ''' that database alone.
    ''' </summary>
    Public Function DALC_GetDataCompanyType(ByVal DatabaseComp As String) As ArrayList
        Dim oDALC_CompanyType As New DALC_CompanyType
        Return oDALC_CompanyType.GetDataCompanyType(DatabaseComp)
    End Function
#End Region
#Region "mstCompany"
    Public Function DALC_GetDatamstCompany(ByVal CompanyId As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_mstCompany As New DALC_mstCompany
        Return oDALC_mstCompany.GetDatamstCompany(CompanyId, DatabaseName)
    End Function
    ''' <summary>
    ''' Returns the highest company id reported by the helper. Callers can derive the next id from
    ''' it.
    ''' </summary>
    Public Function DALC_GetCompanyMaxID(ByVal DatabaseName As String) As Integer
        Dim oDALC_mstCompany As New DALC_mstCompany
        Return oDALC_mstCompany.GetCompanyMaxID(DatabaseName)
    End Function
    ''' <summary>
    ''' FYear is a Double here and in the update below, while most other wrappers use Integer. It is
    ''' forwarded unchanged. The second ArrayList carries the extension fields that are stored
    ''' together with the main company fields.
    ''' </summary>
    Public Function DALC_InsertmstCompany(ByVal FYear As Double, ByVal alist_mstCompany As ArrayList, ByVal alist_MstCompanyExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstCompany As New DALC_mstCompany
        Return oDALC_mstCompany.InsertmstCompany(FYear, alist_mstCompany, alist_MstCompanyExt, DatabaseName)
    End Function
    ''' <summary>
    ''' The company being updated is identified by CompanyID, which is a String here. Delete below
    ''' takes an Integer.
    ''' </summary>
    Public Function DALC_UpdatemstCompany(ByVal FYear As Double, ByVal alist_mstCompany As ArrayList, ByVal alist_mstCompanyExt As ArrayList, ByVal CompanyID As String, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstCompany As New DALC_mstCompany
        Return oDALC_mstCompany.UpdatemstCompany(FYear, alist_mstCompany, alist_mstCompanyExt, CompanyID, DatabaseName)
    End Function
    Public Function DALC_DeletemstCompany(ByVal CompanyID As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstCompany As New DALC_mstCompany
        Return oDALC_mstCompany.DeletemstCompany(CompanyID, DatabaseName)
    End Function
#End Region

#Region "mstEmployee"
    ''' <summary>
    ''' Returns the employee's field values for the year as an ArrayList. The list of all employees
    ''' comes back as a DataSet from getDataEmployeeList instead.
    ''' </summary>
    Public Function DALC_GetDatamstEmployee(ByVal FYear As Integer, ByVal EmpId As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_mstEmployee As New DALC_mstEmployee
        Return oDALC_mstEmployee.GetDatamstEmployee(FYear, EmpId, DatabaseName)
    End Function

    ''' <summary>
    ''' Returns the highest employee id for the year as reported by the helper.
    ''' </summary>
    Public Function DALC_GetEmployeeMaxID(ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Dim oDALC_mstEmployee As New DALC_mstEmployee
        Return oDALC_mstEmployee.GetEmployeeMaxID(FYear, DatabaseName)
    End Function
    Public Function getDataEmployeeList(ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim oDALC_mstEmployee As New DALC_mstEmployee
        Return oDALC_mstEmployee.getDataEmployeeList(FYear, DatabaseName)
    End Function
    Public Function DALC_InsertmstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstEmployee As New DALC_mstEmployee
        Return oDALC_mstEmployee.InsertmstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)
    End Function
    Public Function DALC_UpdatemstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstEmployee As New DALC_mstEmployee
        Return oDALC_mstEmployee.UpdatemstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)
    End Function
    ''' <summary>
    ''' Copies an employee using the same pair of field lists that insert and update take. The
    ''' helper decides what copying writes.
    ''' </summary>
    Public Function DALC_CopymstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstEmployee As New DALC_mstEmployee
        Return oDALC_mstEmployee.CopymstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)
    End Function
    ''' <summary>
    ''' The parameter named CompanyID is passed as the first argument of DeletemstEmployee. Which
    ''' rows it selects is decided by that helper.
    ''' </summary>
    Public Function DALC_DeletemstEmployee(ByVal CompanyID As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstEmployee As New DALC_mstEmployee
        Return oDALC_mstEmployee.DeletemstEmployee(CompanyID, DatabaseName)
    End Function
#End Region

#Region "DALC_General"
    ''' <summary>
    ''' Passes the ArrayList to DALC_General.KillConnections and returns its success flag. What the
    ''' list must contain is defined by that helper.
    ''' </summary>
    Public Function DALC_KillConnections(ByVal AL As ArrayList) As Boolean
        Dim oDALC_General As New DALC_General
        Return oDALC_General.KillConnections(AL)
    End Function
#End Region

#Region "mststatecode"
    Public Function DALC_GetDataStateCode(ByVal DatabaseName As String) As ArrayList
        Dim oDALC_StateCode As New DALC_StateCode
        Return oDALC_StateCode.GetDataStateCode(DatabaseName)
    End Function
#End Region


#Region "Computation"
    ''' <summary>
    ''' Returns the computation data set for one employee and year.
    ''' </summary>
    Public Function DALC_GetComputationData(ByVal EmployeeId As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim oDALC_Computation As New DALC_Computation
        Return oDALC_Computation.getComputationData(EmployeeId, FYear, DatabaseName)
    End Function
#End Region

#Region "MonthlyHeads"
    ''' <summary>
    ''' The monthly-head insert and delete are keyed by employee, head and year. GetDataMonthlyHeads
    ''' returns all rows for a company and head.
    ''' </summary>
    Public Function DALC_InsertMonthlyHeads(ByVal FYear As Integer, ByVal alist_MonthlyHeads As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MonthlyHeads As New DALC_MonthlyHeads
        Return oDALC_MonthlyHeads.InsertMonthlyHeads(FYear, alist_MonthlyHeads, DatabaseName)
    End Function
    Public Function DALC_DeleteMonthlyHeads(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MonthlyHeads As New DALC_MonthlyHeads
        Return oDALC_MonthlyHeads.DeleteMonthlyHeads(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataMonthlyHeads(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_MonthlyHeads As New DALC_MonthlyHeads
        Return oDALC_MonthlyHeads.GetDataMonthlyHeads(CompanyId, HeadID, FYear, DatabaseName)
    End Function
#End Region
#Region "HeadsTotal"
    ''' <summary>
    ''' HeadsTotal offers only insert and delete, so reading these rows goes through the generic
    ''' query methods.
    ''' </summary>
    Public Function DALC_InsertHeadsTotal(ByVal FYear As Integer, ByVal alist_HeadsTotal As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_HeadsTotal As New DALC_HeadsTotal
        Return oDALC_HeadsTotal.InsertHeadsTotal(FYear, alist_HeadsTotal, DatabaseName)
    End Function
    Public Function DALC_DeleteHeadsTotal(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_HeadsTotal As New DALC_HeadsTotal
        Return oDALC_HeadsTotal.DeleteHeadsTotal(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
#End Region
#Region "ProfessionalTax"
    Public Function DALC_InsertProfessionalTax(ByVal FYear As Integer, ByVal alist_ProfessionalTax As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_ProfessionalTax As New DALC_ProfessionalTax
        Return oDALC_ProfessionalTax.InsertProfessionalTax(FYear, alist_ProfessionalTax, DatabaseName)
    End Function
    Public Function DALC_DeleteProfessionalTax(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_ProfessionalTax As New DALC_ProfessionalTax
        Return oDALC_ProfessionalTax.DeleteProfessionalTax(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataProfessionalTax(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_ProfessionalTax As New DALC_ProfessionalTax
        Return oDALC_ProfessionalTax.GetDataProfessionalTax(CompanyId, HeadID, FYear, DatabaseName)
    End Function
#End Region
#Region "HRAMonthly"
    Public Function DALC_InsertHRAMonthly(ByVal FYear As Integer, ByVal alist_HRAMonthly As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_HRAMonthly As New DALC_HRAMonthly
        Return oDALC_HRAMonthly.InsertHRAMonthly(FYear, alist_HRAMonthly, DatabaseName)
    End Function
    Public Function DALC_DeleteHRAMonthly(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_HRAMonthly As New DALC_HRAMonthly
        Return oDALC_HRAMonthly.DeleteHRAMonthly(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    ''' <summary>
    ''' Besides the year number, the HRA read also takes AYearFrom, a start date that the helper
    ''' uses for this head.
    ''' </summary>
    Public Function DALC_GetDataHRAMonthly(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_HRAMonthly As New DALC_HRAMonthly
        Return oDALC_HRAMonthly.GetDataHRAMonthly(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "LocationAllowance"
    Public Function DALC_InsertLocationAllowance(ByVal FYear As Integer, ByVal alist_LocationAllowance As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_LocationAllowance As New DALC_LocationAllowance
        Return oDALC_LocationAllowance.InsertLocationAllowance(FYear, alist_LocationAllowance, DatabaseName)
    End Function
    Public Function DALC_DeleteLocationAllowance(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_LocationAllowance As New DALC_LocationAllowance
        Return oDALC_LocationAllowance.DeleteLocationAllowance(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataLocationAllowance(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_LocationAllowance As New DALC_LocationAllowance
        Return oDALC_LocationAllowance.GetDataLocationAllowance(CompanyId, HeadID, FYear, DatabaseName)
    End Function
#End Region
#Region "GetTable Data"
    ''' <summary>
    ''' Runs the query and returns the rows in a DataSet with a table named TName, so callers can
    ''' address the table by that name.
    ''' </summary>
    Public Function DALC_GetDataSet(ByVal QueStr As String, ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Dim oDALC_GetDataSet As New DALC_GetDataSet
        Dim ds As DataSet = oDALC_GetDataSet.GetDataSet(QueStr, FYear, TName, DatabaseName)
        Return ds
    End Function

    ''' <summary>
    ''' Same call shape as DALC_GetDataSet, but it goes to the helper's staging variant.
    ''' </summary>
    Public Function DALC_GetStaggingDataSet(ByVal QueStr As String, ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Dim oDALC_GetDataSet As New DALC_GetDataSet
        Dim ds As DataSet = oDALC_GetDataSet.GetStaggingDataSet(QueStr, FYear, TName, DatabaseName)
        Return ds
    End Function

    ''' <summary>
    ''' Returns one page of the query's rows. StartRecord and MaxRecord are forwarded to the helper,
    ''' which decides the offset and page size. For example, 0 and 50 would request the first fifty
    ''' records.
    ''' </summary>
    Public Function DALC_GetDataPaging(ByVal QueStr As String, ByVal FYear As Integer, ByVal StartRecord As Integer, ByVal MaxRecord As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Dim oDALC_GetDataSet As New DALC_GetDataSet
        Dim ds As DataSet = oDALC_GetDataSet.GetDataPaging(QueStr, FYear, StartRecord, MaxRecord, TName, DatabaseName)
        Return ds
    End Function
#End Region

#Region "ChilderenEducation"
    ''' <summary>
    ''' The children-education triple follows the usual pattern: insert with a field list, delete by
    ''' employee and head, and read by company and head.
    ''' </summary>
    Public Function DALC_InsertChilderenEducation(ByVal FYear As Integer, ByVal alist_ChilderenEducation As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_ChilderenEducation As New DALC_ChilderenEducation
        Return oDALC_ChilderenEducation.InsertChilderenEducation(FYear, alist_ChilderenEducation, DatabaseName)
    End Function
    Public Function DALC_DeleteChilderenEducation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_ChilderenEducation As New DALC_ChilderenEducation
        Return oDALC_ChilderenEducation.DeleteChilderenEducation(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataChilderenEducation(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_ChilderenEducation As New DALC_ChilderenEducation
        Return oDALC_ChilderenEducation.GetDataChilderenEducation(CompanyId, HeadID, FYear, DatabaseName)
    End Function
#End Region
#Region "GratuityCalculator"
    ''' <summary>
    ''' The insert parameter is named alist_HRAMonthly, but it is passed to the gratuity helper's
    ''' insert as that section's field list.
    ''' </summary>
    Public Function DALC_InsertGratuityCalculator(ByVal FYear As Integer, ByVal alist_HRAMonthly As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_GratuityCalculator As New DALC_GratuityCalculator
        Return oDALC_GratuityCalculator.InsertGratuityCalculator(FYear, alist_HRAMonthly, DatabaseName)
    End Function
    Public Function DALC_DeleteGratuityCalculator(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_GratuityCalculator As New DALC_GratuityCalculator
        Return oDALC_GratuityCalculator.DeleteGratuityCalculator(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataGratuityCalculator(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_GratuityCalculator As New DALC_GratuityCalculator
        Return oDALC_GratuityCalculator.GetDataGratuityCalculator(CompanyId, HeadID, FYear, DatabaseName)
    End Function
#End Region
#Region "Ministry"
    Public Function DALC_GetDataMinistry(ByVal DatabaseName As String) As ArrayList
        Dim oDALC_Ministry As New DALC_Ministry
        Return oDALC_Ministry.GetdataMinistry(DatabaseName)
    End Function
#End Region

#Region "CITAddress"
    ''' <summary>
    ''' Unlike most reads, this one takes the full SQL text from the caller instead of ids.
    ''' </summary>
    Public Function DALC_GetDataCITAddress(ByVal SqlQry As String, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_CITAddress As New DALC_CITAddress
        Return oDALC_CITAddress.Getdata(SqlQry, FYear, DatabaseName)
    End Function

    Public Function DALC_InsertCITAddress(ByVal FYear As Integer, ByVal alist_CITAddress As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_CITAddress As New DALC_CITAddress
        Return oDALC_CITAddress.Insert(FYear, alist_CITAddress, DatabaseName)
    End Function
#End Region
#Region "General"
    Public Function DALC_GetAllTableNameInDS(ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim oDALC_General As New DALC_General
        Return oDALC_General.GetAllTableNameInDS(FYear, DatabaseName)
    End Function
    ''' <summary>
    ''' Runs one SQL statement that returns no rows and reports the helper's success flag.
    ''' </summary>
    Public Function DALC_ExecuteNonQuery(ByVal SqlQry As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_General As New DALC_General
        Return oDALC_General.ExecuteNonQuery(SqlQry, FYear, DatabaseName)
    End Function
    ''' <summary>
    ''' Runs every statement in the ArrayList through the helper's multiple-statement path. How a
    ''' failure in one statement affects the others is decided by DALC_General.
    ''' </summary>
    Public Function DALC_ExecuteNonQuery_Multiple(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_General As New DALC_General
        Return oDALC_General.ExecuteNonQuery_multiple(AL, FYear, DatabaseName)
    End Function
    ''' <summary>
    ''' TName is forwarded along with the query, so the helper can determine the maximum id for that
    ''' table.
    ''' </summary>
    Public Function DALC_GetMaxID(ByVal SqlQry As String, ByVal TName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Dim oDALC_General As New DALC_General
        Return oDALC_General.GetMaxID(SqlQry, TName, FYear, DatabaseName)
    End Function
    ''' <summary>
    ''' Returns the first value of the query's result as an Object. The query text is logged once
    ''' before and once after execution.
    ''' </summary>
    Public Function DALC_ExecuteScalar(ByVal SqlQry As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Object
        Dim oDALC_General As New DALC_General
        Dim aa, bb As String
        ' The tag strings passed with the two log entries differ, so the entry written before
        ' execution can be told apart from the one written after it.
        aa = "11" : bb = "22"
        CreateLog(SqlQry, aa, bb)
        Dim objValue As Object = oDALC_General.ExecuteScalar(SqlQry, FYear, DatabaseName)
        ' This log call runs only if ExecuteScalar returned normally. An exception propagates
        ' without a second entry.
        bb = "111" : aa = "222"
        CreateLog(SqlQry, bb, aa)
        Return objValue
    End Function
    ''' <summary>
    ''' Returns the column size that the helper reports for the given SQL.
    ''' </summary>
    Public Function Get_ColumnSize(ByVal strSql As String, ByVal strFYear As Integer, ByVal DataBase As String) As Integer
        Dim oDALC_General As New DALC_General
        Return oDALC_General.Get_ColumnSize(strSql, strFYear, DataBase)
    End Function
#End Region

#Region "CustomizeHead"
    Public Function DALC_InsertCustomizeHead(ByVal FYear As Integer, ByVal alist_CustomizeHead As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_CustomizeHead As New DALC_CustomizeHead
        Return oDALC_CustomizeHead.InsertCustomizeHead(FYear, alist_CustomizeHead, DatabaseName)
    End Function
    ''' <summary>
    ''' Custom-head rows are keyed by employee, head and ParentID. Deleting and reading both need
    ''' all three ids plus the year.
    ''' </summary>
    Public Function DALC_DeleteCustomizeHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_CustomizeHead As New DALC_CustomizeHead
        Return oDALC_CustomizeHead.DeleteCustomizeHead(EmployeeID, HeadID, ParentID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataCustomizeHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_CustomizeHead As New DALC_CustomizeHead
        Return oDALC_CustomizeHead.GetDataCustomizeHead(EmployeeID, HeadID, ParentID, FYear, DatabaseName)
    End Function
#End Region
#Region "ThreeColumns"
    Public Function DALC_InsertThreeColumns(ByVal FYear As Integer, ByVal alist_ThreeColumns As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_ThreeColumns As New DALC_ThreeColumns
        Return oDALC_ThreeColumns.InsertThreeColumns(FYear, alist_ThreeColumns, DatabaseName)
    End Function
    Public Function DALC_DeleteThreeColumns(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_ThreeColumns As New DALC_ThreeColumns
        Return oDALC_ThreeColumns.DeleteThreeColumns(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    ''' <summary>
    ''' ThreeColumns reads also take AYearFrom, like the HRA and accommodation reads.
    ''' </summary>
    Public Function DALC_GetDataThreeColumns(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_ThreeColumns As New DALC_ThreeColumns
        Return oDALC_ThreeColumns.GetDataThreeColumns(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "Accomodation"
    Public Function DALC_InsertAccomodation(ByVal FYear As Integer, ByVal alist_Accomodation As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_Accomodation As New DALC_Accomodation
        Return oDALC_Accomodation.InsertAccomodation(FYear, alist_Accomodation, DatabaseName)
    End Function
    Public Function DALC_DeleteAccomodation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_Accomodation As New DALC_Accomodation
        Return oDALC_Accomodation.DeleteAccomodation(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataAccomodation(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_Accomodation As New DALC_Accomodation
        Return oDALC_Accomodation.GetDataAccomodation(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "MonthlyDedHead"
    ''' <summary>
    ''' Monthly deduction heads are keyed by employee, head and parent id, the same way as the
    ''' custom heads above.
    ''' </summary>
    Public Function DALC_InsertMonthlyDedHead(ByVal FYear As Integer, ByVal alist_MonthlyDedHead As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MonthlyDedHead As New DALC_MonthlyDedHead
        Return oDALC_MonthlyDedHead.InsertMonthlyDedHead(FYear, alist_MonthlyDedHead, DatabaseName)
    End Function
    Public Function DALC_DeleteMonthlyDedHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MonthlyDedHead As New DALC_MonthlyDedHead
        Return oDALC_MonthlyDedHead.DeleteMonthlyDedHead(EmployeeID, HeadID, ParentID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataMonthlyDedHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_MonthlyDedHead As New DALC_MonthlyDedHead
        Return oDALC_MonthlyDedHead.GetDataMonthlyDedHead(EmployeeID, HeadID, ParentID, FYear, DatabaseName)
    End Function
#End Region

#Region "HeadOptions"
    Public Function DALC_InsertHeadOptions(ByVal FYear As Integer, ByVal alist_HeadOptions As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_HeadOptions As New DALC_HeadOptions
        Return oDALC_HeadOptions.InsertHeadOptions(FYear, alist_HeadOptions, DatabaseName)
    End Function
    Public Function DALC_DeleteHeadOptions(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_HeadOptions As New DALC_HeadOptions
        Return oDALC_HeadOptions.DeleteHeadOptions(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataHeadOptions(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_HeadOptions As New DALC_HeadOptions
        Return oDALC_HeadOptions.GetDataHeadOptions(CompanyId, HeadID, FYear, DatabaseName)
    End Function
#End Region
#Region "HotelAccomodation"
    Public Function DALC_InsertHotelAccomodation(ByVal FYear As Integer, ByVal alist_HotelAccomodation As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_HotelAccomodation As New DALC_HotelAccomodation
        Return oDALC_HotelAccomodation.InsertHotelAccomodation(FYear, alist_HotelAccomodation, DatabaseName)
    End Function
    ''' <summary>
    ''' Hotel accommodation delete also takes AYearFrom, so the helper can narrow the delete by date
    ''' as well as by employee and head.
    ''' </summary>
    Public Function DALC_DeleteHotelAccomodation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_HotelAccomodation As New DALC_HotelAccomodation
        Return oDALC_HotelAccomodation.DeleteHotelAccomodation(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataHotelAccomodation(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_HotelAccomodation As New DALC_HotelAccomodation
        Return oDALC_HotelAccomodation.GetDataHotelAccomodation(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function

#End Region
#Region "MotorCar"
    Public Function DALC_InsertMotorCar(ByVal FYear As Integer, ByVal alist_MotorCar As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MotorCar As New DALC_MotorCar
        Return oDALC_MotorCar.InsertMotorCar(FYear, alist_MotorCar, DatabaseName)
    End Function
    Public Function DALC_DeleteMotorCar(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MotorCar As New DALC_MotorCar
        Return oDALC_MotorCar.DeleteMotorCar(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataMotorCar(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_MotorCar As New DALC_MotorCar
        Return oDALC_MotorCar.GetDataMotorCar(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "GetDataFromOthersForCompanyList"
    ''' <summary>
    ''' Reads company-list data from another data source. DatabaseType and ConnectionString choose
    ''' and open the source, parameter carries query arguments, and DatabaseComp_Main names the
    ''' local database.
    ''' </summary>
    Public Function GetDataFromOthersForCompanyList(DatabaseType As String, ConnectionString As String, parameter As String(), ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As DataSet
        Dim oDALC_commonconnection As New DALC_CommonConnection
        Return oDALC_commonconnection.GetDataFromOthersForCompanyList(DatabaseType, ConnectionString, parameter, FYear, DatabaseComp_Main)
    End Function
    ''' <summary>
    ''' Same parameters as the company-list variant, but it goes to the helper's general fetch.
    ''' </summary>
    Public Function GetDataFromOthers(DatabaseType As String, ConnectionString As String, parameter As String(), ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As DataSet
        Dim oDALC_commonconnection As New DALC_CommonConnection
        Return oDALC_commonconnection.GetDataFromOthers(DatabaseType, ConnectionString, parameter, FYear, DatabaseComp_Main)
    End Function
    ''' <summary>
    ''' Returns a String result for the connection test. Its contents, success text or message, are
    ''' set by DALC_CommonConnection.
    ''' </summary>
    Public Function TestConnection(ByVal DatabaseType As String, ByVal ConnectionString As String) As String
        Dim oDALC_commonconnection As New DALC_CommonConnection
        Return oDALC_commonconnection.TestConnection(DatabaseType, ConnectionString)
    End Function
#End Region
#Region "MotorCycle"
    ''' <summary>
    ''' The remaining perk sections (motor cycle, commuted pension, multi perks, medical, movable
    ''' asset, utilities) all take AYearFrom on delete and read.
    ''' </summary>
    Public Function DALC_InsertMotorCycle(ByVal FYear As Integer, ByVal alist_MotorCycle As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MotorCycle As New DALC_MotorCycle
        Return oDALC_MotorCycle.InsertMotorCycle(FYear, alist_MotorCycle, DatabaseName)
    End Function
    Public Function DALC_DeleteMotorCycle(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MotorCycle As New DALC_MotorCycle
        Return oDALC_MotorCycle.DeleteMotorCycle(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataMotorCycle(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_MotorCycle As New DALC_MotorCycle
        Return oDALC_MotorCycle.GetDataMotorCycle(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "Commuted_pension"
    Public Function DALC_InsertCommuted_pension(ByVal FYear As Integer, ByVal alist_Commuted_pension As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_Commuted_pension As New DALC_Commuted_pension
        Return oDALC_Commuted_pension.InsertCommuted_pension(FYear, alist_Commuted_pension, DatabaseName)
    End Function
    Public Function DALC_DeleteCommuted_pension(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_Commuted_pension As New DALC_Commuted_pension
        Return oDALC_Commuted_pension.DeleteCommuted_pension(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataCommuted_pension(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_Commuted_pension As New DALC_Commuted_pension
        Return oDALC_Commuted_pension.GetDataCommuted_pension(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "Multiperks"
    Public Function DALC_InsertMultiPerks(ByVal FYear As Integer, ByVal alist_MultiPerks As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MultiPerks As New DALC_MultiPerks
        Return oDALC_MultiPerks.InsertMultiPerks(FYear, alist_MultiPerks, DatabaseName)
    End Function
    Public Function DALC_DeleteMultiPerks(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MultiPerks As New DALC_MultiPerks
        Return oDALC_MultiPerks.DeleteMultiPerks(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataMultiPerks(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_MultiPerks As New DALC_MultiPerks
        Return oDALC_MultiPerks.GetDataMultiPerks(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "Medicalininidia"
    Public Function DALC_InsertMedicalInIndia(ByVal FYear As Integer, ByVal alist_MedicalInIndia As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MedicalInIndia As New DALC_MedicalInIndia
        Return oDALC_MedicalInIndia.InsertMedicalInIndia(FYear, alist_MedicalInIndia, DatabaseName)
    End Function
    Public Function DALC_DeleteMedicalInIndia(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MedicalInIndia As New DALC_MedicalInIndia
        Return oDALC_MedicalInIndia.DeleteMedicalInIndia(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataMedicalInIndia(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_MedicalInIndia As New DALC_MedicalInIndia
        Return oDALC_MedicalInIndia.GetDataMedicalInIndia(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "MedicalInAbroad"
    Public Function DALC_InsertMedicalInAbroad(ByVal FYear As Integer, ByVal alist_MedicalInAbroad As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MedicalInAbroad As New DALC_MedicalInAbroad
        Return oDALC_MedicalInAbroad.InsertMedicalInAbroad(FYear, alist_MedicalInAbroad, DatabaseName)
    End Function
    Public Function DALC_DeleteMedicalInAbroad(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MedicalInAbroad As New DALC_MedicalInAbroad
        Return oDALC_MedicalInAbroad.DeleteMedicalInAbroad(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataMedicalInAbroad(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_MedicalInAbroad As New DALC_MedicalInAbroad
        Return oDALC_MedicalInAbroad.GetDataMedicalInAbroad(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "MovableAsset"
    Public Function DALC_InsertMovableAsset(ByVal FYear As Integer, ByVal alist_MovableAsset As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MovableAsset As New DALC_MovableAsset
        Return oDALC_MovableAsset.InsertMovableAsset(FYear, alist_MovableAsset, DatabaseName)
    End Function
    Public Function DALC_DeleteMovableAsset(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_MovableAsset As New DALC_MovableAsset
        Return oDALC_MovableAsset.DeleteMovableAsset(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataMovableAsset(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_MovableAsset As New DALC_MovableAsset
        Return oDALC_MovableAsset.GetDataMovableAsset(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "GasWaterElec"
    Public Function DALC_InsertGasWaterElec(ByVal FYear As Integer, ByVal alist_GasWaterElec As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_GasWaterElec As New DALC_GasWaterElec
        Return oDALC_GasWaterElec.InsertGasWaterElec(FYear, alist_GasWaterElec, DatabaseName)
    End Function
    Public Function DALC_DeleteGasWaterElec(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_GasWaterElec As New DALC_GasWaterElec
        Return oDALC_GasWaterElec.DeleteGasWaterElec(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataGasWaterElec(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_GasWaterElec As New DALC_GasWaterElec
        Return oDALC_GasWaterElec.GetDataGasWaterElec(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "PreSalTDS"
    ''' <summary>
    ''' Prior-salary TDS rows are deleted by employee, head and year, with no start date.
    ''' </summary>
    Public Function DALC_InsertPreSalTDS(ByVal FYear As Integer, ByVal alist_PreSalTDS As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_PreSalTDS As New DALC_PreSalTDS
        Return oDALC_PreSalTDS.InsertPreSalTDS(FYear, alist_PreSalTDS, DatabaseName)
    End Function
    Public Function DALC_DeletePreSalTDS(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_PreSalTDS As New DALC_PreSalTDS
        Return oDALC_PreSalTDS.DeletePreSalTDS(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    Public Function DALC_GetDataPreSalTDS(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_PreSalTDS As New DALC_PreSalTDS
        Return oDALC_PreSalTDS.GetDataPreSalTDS(CompanyId, HeadID, FYear, DatabaseName)
    End Function
#End Region

#Region "mstParty"
    ''' <summary>
    ''' Returns one party's fields for the year as an ArrayList, looked up by PartyID.
    ''' </summary>
    Public Function DALC_GetDatamstParty(ByVal FYear As Integer, ByVal PartyID As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_mstParty As New DALC_mstParty
        Return oDALC_mstParty.Getdata(FYear, PartyID, DatabaseName)
    End Function
    ''' <summary>
    ''' Inserts the party from its main field list and its extension field list. Both are passed
    ''' together, so the helper can write them as one record.
    ''' </summary>
    Public Function DALC_InsertmstParty(ByVal Fyear As Integer, ByVal alist_mstParty As ArrayList, ByVal alist_mstPartyExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstParty As New DALC_mstParty
        Return oDALC_mstParty.Insert(Fyear, alist_mstParty, alist_mstPartyExt, DatabaseName)
    End Function

    ''' <summary>
    ''' Moves staged rows from the DataSet into the party tables. sbIds is ByRef and comes back as
    ''' filled by the helper. The returned DataTable holds whatever result rows the helper builds.
    ''' IsDirectUpload defaults to False when omitted.
    ''' </summary>
    Public Function DALC_InsertFromStagingByProc_New(ds As DataSet, ByRef sbIds As StringBuilder, Optional IsDirectUpload As Boolean = False) As DataTable
        Dim oDALC_mstparty As New DALC_mstParty
        Return oDALC_mstparty.InsertFromStagingByProc_New(ds, sbIds, IsDirectUpload)
    End Function

    ''' <summary>
    ''' Takes the typed challan list and returns the helper's list of Push_ErrorList entries for the
    ''' rows it reports.
    ''' </summary>
    Public Function DALC_InsertChallanFromStaging(ByVal obj_PushPartyMaster As List(Of Entity.Entity_PushChallanMaster)) As List(Of Entity.Push_ErrorList)
        Dim oDALC_mstParty As New DALC_mstParty
        Return oDALC_mstParty.InsertChallanFromStaging(obj_PushPartyMaster)
    End Function

    ''' <summary>
    ''' The 27-series counterpart of DALC_InsertFromStagingByProc_New, with the same ByRef sbIds and
    ''' optional flag.
    ''' </summary>
    Public Function DALC_Insert27FromStagingByProc_New(ds As DataSet, ByRef sbIds As StringBuilder, Optional IsDirectUpload As Boolean = False) As DataTable
        Dim oDALC_mstparty As New DALC_mstParty
        Return oDALC_mstparty.Insert27FromStagingByProc_New(ds, sbIds, IsDirectUpload)
    End Function

    ''' <summary>
    ''' Party update takes only the main field list. The extension fields are not passed here.
    ''' </summary>
    Public Function DALC_UpdatemstParty(ByVal FYear As Integer, ByVal alist_mstParty As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_mstParty As New DALC_mstParty
        Return oDALC_mstParty.Update(FYear, alist_mstParty, DatabaseName)
    End Function
#End Region

#Region "PartySpecialRate"
    Public Function DALC_InsertPartySpecialRate(ByVal Fyear As Integer, ByVal alist_PartySpecialRate As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_PartySpecialRate As New DALC_PartySpecialRate
        Return oDALC_PartySpecialRate.Insert(Fyear, alist_PartySpecialRate, DatabaseName)
    End Function
    ''' <summary>
    ''' Despite the name, this calls the helper's Update for the special-rate rows.
    ''' </summary>
    Public Function DALC_PartySpecialRate(ByVal FYear As Integer, ByVal alist_PartySpecialRate As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_PartySpecialRate As New DALC_PartySpecialRate
        Return oDALC_PartySpecialRate.Update(FYear, alist_PartySpecialRate, DatabaseName)
    End Function
    Public Function DALC_GetDataPartySpecialRate(ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_PartySpecialRate As New DALC_PartySpecialRate
        Return oDALC_PartySpecialRate.Getdata(FYear, DatabaseName)
    End Function
#End Region

#Region "SectionDetail"
    Public Function DALC_InsertSectionDetail(ByVal Fyear As Integer, ByVal alist_SectionDetail As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_SectionDetail As New DALC_SectionDetail
        Return oDALC_SectionDetail.Insert(Fyear, alist_SectionDetail, DatabaseName)
    End Function
    ''' <summary>
    ''' Updates section-detail rows. StrWhere is caller-built filter text that the helper uses to
    ''' choose which rows change.
    ''' </summary>
    Public Function DALC_SectionDetail(ByVal StrWhere As String, ByVal FYear As Integer, ByVal alist_SectionDetail As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_SectionDetail As New DALC_SectionDetail
        Return oDALC_SectionDetail.Update(StrWhere, FYear, alist_SectionDetail, DatabaseName)
    End Function
    Public Function DALC_GetDataSectionDetail(ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_SectionDetail As New DALC_SectionDetail
        Return oDALC_SectionDetail.Getdata(FYear, DatabaseName)
    End Function
#End Region

#Region "Detail26Q"
    ''' <summary>
    ''' Runs the caller's SQL through the 26Q helper and returns a DataSet whose table is named
    ''' TableName. GetDataMain goes through the helper's other read path with the same arguments.
    ''' </summary>
    Public Function DALC_Detail26Q_GetData(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim oDALC_Detail26Q As New DALC_Detail26Q
        Return oDALC_Detail26Q.GetData(SqlStr, TableName, FYear, DatabaseName)
    End Function
    Public Function DALC_Detail26Q_GetDataMain(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim oDALC_Detail26Q As New DALC_Detail26Q
        Return oDALC_Detail26Q.GetDataMain(SqlStr, TableName, FYear, DatabaseName)
    End Function
#End Region
#Region "ArrearRebate"
    Public Function DALC_InsertArrearRebate(ByVal FYear As Integer, ByVal alist_ArrearRebate As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim oDALC_ArrearRebate As New DALC_ArrearRebate
        Return oDALC_ArrearRebate.InsertArrearRebate(FYear, alist_ArrearRebate, DatabaseName)
    End Function
    Public Function DALC_DeleteArrearRebate(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_ArrearRebate As New DALC_ArrearRebate
        Return oDALC_ArrearRebate.DeleteArrearRebate(EmployeeID, HeadID, FYear, DatabaseName)
    End Function
    ''' <summary>
    ''' Arrear rebate reads take AYearFrom, but its delete does not.
    ''' </summary>
    Public Function DALC_GetDataArrearRebate(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_ArrearRebate As New DALC_ArrearRebate
        Return oDALC_ArrearRebate.GetDataArrearRebate(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region
#Region "TaxDeposited"
    ''' <summary>
    ''' Forwards the ArrayList to the tax-deposited insert and returns its success flag. The
    ''' argument order here is the list, then the year, then the database.
    ''' </summary>
    Public Function InsertData(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal Database As String) As Boolean
        Dim oDALC_TaxDeposited As New DALC_TaxDeposited
        Return oDALC_TaxDeposited.InsertData(AL, FYear, Database)
    End Function
#End Region

#Region "Detail27Q"
    ''' <summary>
    ''' These are the 27Q counterparts of the two 26Q reads above, with the same parameters.
    ''' </summary>
    Public Function DALC_Detail27Q_GetData(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim oDALC_Detail27Q As New DALC_Detail27Q
        Return oDALC_Detail27Q.GetData(SqlStr, TableName, FYear, DatabaseName)
    End Function
    Public Function DALC_Detail27Q_GetDataMain(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim oDALC_Detail27Q As New DALC_Detail27Q
        Return oDALC_Detail27Q.GetDataMain(SqlStr, TableName, FYear, DatabaseName)
    End Function
#End Region

#Region "DetailOfTaxDed26"
    ''' <summary>
    ''' Inserts the 26-series tax detail rows and writes a start log entry, plus either a finish
    ''' entry or an exception entry. On failure retValue keeps its default of False, and the
    ''' exception does not reach the caller.
    ''' </summary>
    Public Function DALC_InsertDetailOfTaxDed26(ByVal FYear As Integer, ByVal alist_DetailOfTaxDed26 As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim retValue As Boolean
        Dim aa, bb, cc As String
        aa = "Start 22" : bb = "GetRemoteClassObject" : cc = "DALC_InsertDetailOfTaxDed26 22"
        ' This entry is written before the helper is created, so a failure inside the constructor
        ' still leaves a start entry in the log.
        CreateLog(aa, bb, cc)
        Try
            Dim oDALC_DetailOfTaxDed26 As New DALC_DetailOfTaxDed26
            retValue = oDALC_DetailOfTaxDed26.InsertDetailOfTaxDed26(FYear, alist_DetailOfTaxDed26, DatabaseName)

            cc = "Finish 22" : bb = "GetRemoteClassObject" : aa = "DALC_InsertDetailOfTaxDed26 22"
            ' The variables are reassigned in swapped order, but the first argument still carries
            ' the status text, the second the class name and the third the method label, the same
            ' as in the start entry.
            CreateLog(cc, bb, aa)
        Catch ex As Exception
            ' Only the message is logged, and no stack trace. The function then falls through to
            ' return False.
            aa = "Exception = " & ex.Message.ToString() : bb = "GetRemoteClassObject" : cc = "DALC_InsertDetailOfTaxDed26 22"
            CreateLog(aa, bb, cc)
        End Try
        Return retValue
    End Function
    Public Function DALC_DeleteDetailOfTaxDed26(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim oDALC_DetailOfTaxDed26 As New DALC_DetailOfTaxDed26
        Return oDALC_DetailOfTaxDed26.DeleteDetailOfTaxDed26(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
    Public Function DALC_GetDataDetailOfTaxDed26(ByVal CompanyId As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim oDALC_DetailOfTaxDed26 As New DALC_DetailOfTaxDed26
        Return oDALC_DetailOfTaxDed26.GetDataDetailOfTaxDed26(CompanyId, HeadID, FYear, AYearFrom, DatabaseName)
    End Function
#End Region

#Region "GlobalVar"
    ''' <summary>
    ''' Sets the connection type through DALC_GlobalVar and returns its flag. Which connections
    ''' later calls use depends on how that helper stores the setting.
    ''' </summary>
    Public Function SetConnectionType(ByVal Type As String) As Boolean
        Dim oDALC_GlobalVar As New DALC_GlobalVar
        Return oDALC_GlobalVar.SetConnectionType(Type)
    End Function
    ''' <summary>
    ''' Checks the main connection for the given server and database name and returns the helper's
    ''' result.
    ''' </summary>
    Public Function CheckConnectionMain(ByVal servername As String, ByVal dbname As String) As Boolean
        Dim oDALC_GlobalVar As New DALC_GlobalVar
        Return oDALC_GlobalVar.CheckConnectionMain(servername, dbname)
    End Function
    ''' <summary>
    ''' Checks the company connection for a TDSID and year.
    ''' </summary>
    Public Function CheckConnectionComp(ByVal TDSID As String, ByVal FYear As Integer) As Boolean
        Dim oDALC_GlobalVar As New DALC_GlobalVar
        Return oDALC_GlobalVar.CheckConnectionComp(TDSID, FYear)
    End Function
#End Region

    ''' <summary>
    ''' Returns a new setup helper to the caller. It is not cached, so each call returns a separate
    ''' instance.
    ''' </summary>
    Public Function GetObject_DALC_DataBaseSetup() As DALC_DataBaseSetup
        Return New DALC_DataBaseSetup
    End Function

    ''' <summary>
    ''' Forwards the statement list to ExecuteNonQuery_All, the third batch variant next to
    ''' _multiple and _multipleNew. They differ only inside DALC_General.
    ''' </summary>
    Public Function DALC_ExecuteNonQuery_All(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_General As New DALC_General
        Return oDALC_General.ExecuteNonQuery_All(AL, FYear, DatabaseName)
    End Function

    ''' <summary>
    ''' Turns the byte payload into a string dictionary of SQL text before the query runs. The table
    ''' is named TName as in DALC_GetDataSet.
    ''' </summary>
    Public Function DALC_GetDataSetAB(ByVal ByteArr As Byte(), ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Dim oDALC_GetDataSet As New DALC_GetDataSet
        ' If GetByteList throws, for example because the bytes are not valid BZip2 data or contain
        ' a type the binder rejects, the exception propagates and no query runs.
        Dim SqlDic As Dictionary(Of String, String) = GetByteList(ByteArr)
        Dim ds As DataSet = oDALC_GetDataSet.GetDataSetAB(SqlDic, FYear, TName, DatabaseName)
        Return ds
    End Function

    ''' <summary>
    ''' Same decoding as DALC_GetDataSetAB, but the dictionary is passed to the helper's
    ''' GetDataSetAll.
    ''' </summary>
    Public Function DALC_GetDataSetAll(ByVal ByteArr As Byte(), ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Dim oDALC_GetDataSet As New DALC_GetDataSet
        Dim SqlDic As Dictionary(Of String, String) = GetByteList(ByteArr)
        Dim ds As DataSet = oDALC_GetDataSet.GetDataSetAll(SqlDic, FYear, TName, DatabaseName)
        Return ds
    End Function

    ''' <summary>
    ''' Reverses the client's encoding: the bytes are BZip2 data wrapping a BinaryFormatter graph
    ''' whose root must be a Dictionary(Of String, String).
    ''' </summary>
    Public Function GetByteList(ByVal bData As Byte()) As Dictionary(Of String, String)
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' The binder is assigned before Deserialize, so every type named in the stream is checked
        ' by StringDictionaryBinder before it is loaded.
        bf.Binder = New StringDictionaryBinder
        Dim ms As New System.IO.MemoryStream(bData)
        ' Decompression has to come before deserialization. Passing the raw MemoryStream to the
        ' formatter would fail on the compressed bytes.
        Dim CompressedMs As New ICSharpCode.SharpZipLib.BZip2.BZip2InputStream(ms)
        ' The Object returned by Deserialize is converted implicitly to the dictionary type. If
        ' the root is another allowed type, such as a List(Of String), the conversion throws
        ' InvalidCastException.
        Dim dt As Dictionary(Of String, String) = bf.Deserialize(CompressedMs)
        Return dt
    End Function

    ' Only lets string dictionaries and their parts through deserialization.
    Private Class StringDictionaryBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Resolves each type named in the stream. A type that cannot be loaded or is not allowed
        ''' raises SerializationException, which ends deserialization.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' Type.GetType returns Nothing when the assembly-qualified name cannot be resolved.
            ' That case reaches the throw below.
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName)
            If t IsNot Nothing AndAlso IsAllowed(t) Then
                Return t
            End If
            Throw New System.Runtime.Serialization.SerializationException("Type not allowed: " & typeName)
        End Function

        ''' <summary>
        ''' A type is allowed if it is String, an array whose element type is allowed, or a generic
        ''' type in System.Collections.Generic whose type arguments are all String.
        ''' </summary>
        Private Shared Function IsAllowed(ByVal t As Type) As Boolean
            ' Arrays are checked recursively by element type. For example, KeyValuePair(Of String,
            ' String)() reduces to KeyValuePair(Of String, String), which passes the generic
            ' check.
            If t.IsArray Then Return IsAllowed(t.GetElementType())
            If t Is GetType(String) Then Return True
            ' Only the namespace and the type arguments are checked, so any generic type from this
            ' namespace over String passes. Dictionary(Of String, String) and List(Of String)
            ' pass, while List(Of Integer) fails on its Int32 argument.
            If t.IsGenericType AndAlso t.Namespace = "System.Collections.Generic" Then
                For Each arg As Type In t.GetGenericArguments()
                    ' Each argument must be exactly String. A nested generic argument, as in
                    ' List(Of List(Of String)), fails here.
                    If arg IsNot GetType(String) Then Return False
                Next
                Return True
            End If
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Forwards the statement list to the helper's ExecuteNonQuery_multipleNew.
    ''' </summary>
    Public Function DALC_ExecuteNonQuery_MultipleNew(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim oDALC_General As New DALC_General
        Return oDALC_General.ExecuteNonQuery_multipleNew(AL, FYear, DatabaseName)
    End Function

    ''' <summary>
    ''' Returns a boxed Boolean: True when the entity's FieldCount equals the expected count, for
    ''' example 40 and 40. Any exception, such as one from a Nothing entity, gives False.
    ''' </summary>
    Public Function CheckMstPartyExtUpdated(ByVal objPartyExt As Entity.Entity_mstPartyExt, ByVal FieldCount As Integer) As Object
        Try
            If objPartyExt.FieldCount = FieldCount Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same check as CheckMstPartyExtUpdated, applied to the 26-series detail entity.
    ''' </summary>
    Public Function Check26TableUpdated(ByVal objDetail26 As Entity.DetailOfTaxDed26, ByVal FieldCount As Integer) As Object
        Try
            If objDetail26.FieldCount = FieldCount Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same check again, for the employee extension entity.
    ''' </summary>
    Public Function CheckMstEmpExtUpdated(ByVal objEmpExt As Entity.mstEmployeeExt, ByVal FieldCount As Integer) As Object
        Try
            If objEmpExt.FieldCount = FieldCount Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function




    ''' <summary>
    ''' Passes the SMTP server, sender, recipients, subject, body, attachment path, port, password,
    ''' SSL setting and cc straight to mdl_Functions.sendmessage and returns its String result
    ''' unchanged.
    ''' </summary>
    Public Function sendmessage_Dalc(ByVal msgsmtp As String, ByVal msgfrom As String, ByVal msgto As String, ByVal msgsubject As String, ByVal msgbody As String, _
         ByVal attachmentpath As String, ByVal msgport As String, ByVal msgpwd As String, ByVal msgssl As String, ByVal cc As String) As String
        Return mdl_Functions.sendmessage(msgsmtp, msgfrom, msgto, msgsubject, msgbody, attachmentpath, msgport, msgpwd, msgssl, cc)
    End Function

    ''' <summary>
    ''' Passes the file bytes and name to mdl_Functions.TransferAttachmentToServer, which writes the
    ''' attachment in the hosting process, and returns its flag.
    ''' </summary>
    Public Function TransferAttachmentToServer_Dalc(ByVal _filebyte As Byte(), ByVal filename As String) As Boolean
        Return mdl_Functions.TransferAttachmentToServer(_filebyte, filename)
    End Function

    ''' <summary>
    ''' Records that Dispose has run, so a repeated call does not repeat the body of
    ''' Dispose(disposing).
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The guarded block is empty. The flag is set whether or not it was already True.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Because Dispose has already run, the finalizer is told to skip this object.
        System.GC.SuppressFinalize(Me)
    End Sub
   
End Class
