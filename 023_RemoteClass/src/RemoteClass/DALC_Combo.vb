' Provides remotable data-access objects for a client/server setup. GetRemotClassObject is a
' MarshalByRefObject with a ten-minute initial lease, and it creates Database_Setup and
' Organization_DALC instances on demand. Database_Setup seeds numbered user rows and a Subtotal
' stored procedure, and it matches the local machine against a ClientMa.txt marker in the startup
' folder. It also runs an ordered chain of registration checks that yields a numeric code. The
' CheckSettings methods compare a key held in a file in the EXP_WIN-relative drive root, through
' the shared ActId field, with the key the caller passes in. Most failures are swallowed and
' surface as False, Nothing or a fallback value.
Imports System.IO
Imports System.Runtime.Remoting.Lifetime
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports Scripting

Namespace RemoteClass
    <Serializable()> _
    Partial Public Class DALC_Combo

        ''' <summary>
        ''' Appends one line to log.txt in the application startup folder. Append mode creates the
        ''' file when it is missing. Any I/O error is ignored, so logging can never raise an
        ''' exception to the caller.
        ''' </summary>
        Public Shared Sub WriteLog(ByVal strMsg As String)
            Try
                Dim sw As New StreamWriter(Application.StartupPath + "\log.txt", True)
                sw.Write(strMsg + vbCrLf)
                sw.Flush()
                sw.Close()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Base class for the remotable objects. Each instance builds its own
        ''' DBService.DBTransactions in trans. IsMultiUser starts as False and is set later by
        ''' CheckMultiUserRegistration.
        ''' </summary>
        Public Class GetRemotClassObject
            Inherits MarshalByRefObject

            Protected trans As DBService.DBTransactions
            Protected IsMultiUser As Boolean

            Public Sub New()
                trans = New DBService.DBTransactions
                IsMultiUser = False
            End Sub

            ''' <summary>
            ''' Lease properties can only be changed while the lease is still in the Initial state,
            ''' so the settings are guarded by that check. With these values the object lives 600
            ''' seconds at first. Each remote call extends the remaining lease to at least 300
            ''' seconds. Sponsors get 120 seconds to answer before the object is released.
            ''' </summary>
            <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.Infrastructure)> _
            Public Overrides Function InitializeLifetimeService() As Object
                Dim lease As ILease = CType(MyBase.InitializeLifetimeService(), ILease)
                If lease.CurrentState = LeaseState.Initial Then
                    lease.InitialLeaseTime = TimeSpan.FromSeconds(600)
                    lease.SponsorshipTimeout = TimeSpan.FromSeconds(120)
                    lease.RenewOnCallTime = TimeSpan.FromSeconds(300)
                End If
                Return lease
            End Function

            ''' <summary>
            ''' Each call returns a new Database_Setup. Because it derives from MarshalByRefObject,
            ''' a remote caller receives a proxy to a server-side instance rather than a copy, even
            ''' though the class is marked Serializable.
            ''' </summary>
            Public Function DatabaseSetup_DALC_Object() As DALC_Combo.Database_Setup
                Return New DALC_Combo.Database_Setup
            End Function

            Public Function Organization_DALC_Object() As DALC_Combo.Organization_DALC
                Return New DALC_Combo.Organization_DALC
            End Function
        End Class

        <Serializable()> _
        Partial Public Class Database_Setup
            Inherits DALC_Combo.GetRemotClassObject

            ''' <summary>
            ''' RegId and CDId are the values the two-argument CheckMultiUserRegistration hands back
            ''' to the caller. CDId is filled by GetActKey2011_ComboMulti.
            ''' </summary>
            Private RegId As String
            Private CDId As String
            ''' <summary>
            ''' ActId is shared by all the CheckSettings methods: each one stores the key it reads
            ''' here, and the value persists between calls on the same instance.
            ''' </summary>
            Private ActId As String
            ''' <summary>
            ''' LPath holds the file path most recently used by a CheckSettings or GetActKey method.
            ''' </summary>
            Private LPath As String
            Public fso As Scripting.FileSystemObject
            ''' <summary>
            ''' Glb_CDKey starts empty in the constructor and is reset by GetActKey2011_ComboMulti
            ''' to a slice of CDId.
            ''' </summary>
            Public Glb_CDKey As String

            ''' <summary>
            ''' Native entry point in HDisk.dll. Long in VB.NET is 64 bits, so the declaration
            ''' expects a 64-bit return value.
            ''' </summary>
            Public Declare Function GetHardDiskId Lib "HDisk.dll" () As Long

            ''' <summary>
            ''' The base constructor runs first, so trans and IsMultiUser are already set up when
            ''' fso is created here.
            ''' </summary>
            Public Sub New()
                fso = New Scripting.FileSystemObject
                Glb_CDKey = ""
            End Sub

            ''' <summary>
            ''' Makes sure the Subtotal procedure exists with no_of_users baked into it, then
            ''' inserts numbered user rows up to no_of_users. Returns True only if every statement
            ''' through the insert loop runs without an exception. Any failure returns False, and
            ''' rows inserted before the failure stay in the table.
            ''' </summary>
            Public Function CreateNumberOfUsers(ByVal no_of_users As Integer, ByVal DatabaseName As String) As Boolean

                Dim ReturnValue As Boolean = False
                Dim IFlag As Short
                Dim intFlag As Short = 0
                Dim K As Integer = 0
                Dim CommandText As String = ""
                Try
                    Dim context As New DBService.DBTransactions
                    CommandText = "select count(*) from [variant]"
                    Dim req1 As DBService.DataRequest = DBService.dbetDataReq.GetDataRequest(CommandText, DBService.dbetCommandType.dbetCommandType_Text)
                    ' The row count of the variant table decides between CREATE and ALTER. An
                    ' empty table is treated as meaning the procedure does not exist yet, and a
                    ' non-empty table leads to ALTER.
                    intFlag = DBService.dbetGetScalar.GetScalar(context, req1, DatabaseName, False)
                    Dim currTime As String = Now.ToString("MM/d/yyyy hh:mm:ss tt")
                    If intFlag = 0 Then
                        ' no_of_users is written into the procedure text as a literal. For
                        ' example, 5 produces SELECT sum(convert(int,usrno))+5 FROM Variant, so
                        ' the procedure must be redefined whenever the user count changes.
                        CommandText = "CREATE PROCEDURE [dbo].[Subtotal] (" + _
                                    " @Usrno float" + _
                                    " ) AS" + _
                                    " SELECT sum(convert(int,usrno))+" + CStr(no_of_users) + " FROM Variant " + _
                                    " return"
                    Else
                        CommandText = "ALTER PROCEDURE [dbo].[Subtotal] (" + _
                                    " @Usrno float" + _
                                    " ) AS" + _
                                    " SELECT sum(convert(int,usrno))+" + CStr(no_of_users) + " FROM Variant " + _
                                    " return"
                    End If
                    Dim req2 As DBService.DataRequest = DBService.dbetDataReq.GetDataRequest(CommandText, DBService.dbetCommandType.dbetCommandType_Text)
                    DBService.dbetExecuteNonQuery.ExecuteNonQuery(context, req2, DatabaseName, False)
                    'add parameter
                    CommandText = "select count(*) from variant where username like '%user%'"
                    Dim request As DBService.DataRequest = DBService.dbetDataReq.GetDataRequest(CommandText, DBService.dbetCommandType.dbetCommandType_Text)
                    K = DBService.dbetGetScalar.GetScalar(context, request, DatabaseName)
                    CommandText = ""
                    'ends
                    Dim i As Integer
                    ' Inserts only the missing rows. For example, K=3 and no_of_users=5 add UserNo
                    ' 4 and 5 named User4 and User5. If K is already at least no_of_users, the
                    ' loop body never runs and the method still returns True.
                    For i = K + 1 To no_of_users
                        CommandText = "insert into variant(UserNo,UserName) values(" + CStr(i) + ",'User" + CStr(i) + "')"
                        Dim req As DBService.DataRequest = DBService.dbetDataReq.GetDataRequest(CommandText, DBService.dbetCommandType.dbetCommandType_Text)
                        IFlag = DBService.dbetExecuteNonQuery.ExecuteNonQuery(context, req, DatabaseName, False)
                    Next i
                    ReturnValue = True
                Catch ex As Exception
                End Try
                Return ReturnValue
            End Function

            ''' <summary>
            ''' Reports whether the ClientMa.txt marker written by InvokeServer exists in the
            ''' startup folder. If the check throws, the function falls through and returns the
            ''' Boolean default of False.
            ''' </summary>
            Public Function IsUpdateDLLPresent() As Boolean
                Try
                    If System.IO.File.Exists(Application.StartupPath + "\ClientMa.txt") Then
                        Return True
                    Else
                        Return False
                    End If
                Catch ex As Exception
                End Try
            End Function

            ''' <summary>
            ''' Loads ExpertDB.xml from the EXP_WIN folder at the drive root and returns the text of
            ''' the first Net element. A missing file or a missing Net element (Item(0) gives
            ''' Nothing) raises an exception, and the method then returns the fallback "Server".
            ''' </summary>
            Public Function ReadServerName() As String
                Dim xmlDoc As New System.Xml.XmlDocument
                Dim NodeID As String = ""

                Try
                    xmlDoc.Load(Left(GetWinDir() + "\EXP_WIN", 3) + "EXP_WIN\ExpertDB.xml")
                    NodeID = xmlDoc.GetElementsByTagName("Net").Item(0).InnerText
                    Return NodeID
                Catch empEx As Exception
                    Return "Server"
                End Try
            End Function

            ''' <summary>
            ''' Resolves the local host name and returns the first address in its list as text. If
            ''' resolution fails or the list is empty, the exception is swallowed and the function
            ''' returns Nothing.
            ''' </summary>
            Private Function GetLocalIpAddress() As String
                Try
                    Dim host As String = System.Net.Dns.GetHostName()
                    Dim adrsList As System.Net.IPHostEntry
                    adrsList = System.Net.Dns.GetHostByName(host)
                    Dim addr() As System.Net.IPAddress
                    addr = adrsList.AddressList
                    Return addr(0).ToString().Trim
                Catch ex As Exception
                End Try
            End Function

            ''' <summary>
            ''' Returns True when ClientName is this machine, matched case-insensitively by machine
            ''' name or exactly by its first IP address, and that name is the one recorded in
            ''' ClientMa.txt. The first matching call creates the file and records the name. A name
            ''' that matches neither the machine name nor the address skips every branch and returns
            ''' the Boolean default of False.
            ''' </summary>
            Public Function InvokeServer(ByVal ClientName As String) As Boolean
                Dim OpenFile As StreamReader
                If ClientName Is Nothing Then
                    Return False
                End If
                Try
                    ' Operators are evaluated left to right, so the second test reads
                    ' (GetLocalIpAddress() = ClientName) = True. If the address lookup returns
                    ' Nothing, that comparison is simply False.
                    If (System.Environment.MachineName.ToLower = ClientName.ToLower) = True Or GetLocalIpAddress() = ClientName = True Then
                        If System.IO.File.Exists(Application.StartupPath + "\ClientMa.txt") Then
                            OpenFile = New StreamReader(Application.StartupPath + "\ClientMa.txt")
                            Dim read1 As String
                            read1 = OpenFile.ReadLine()
                            OpenFile.Close()
                            ' Only the first line of the file counts. An empty file makes read1
                            ' Nothing, so ToLower throws and control goes to the Catch block
                            ' below, which records ClientName and returns True.
                            If ClientName.ToLower = read1.ToLower Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            'Writing on File for first Time Only
                            Try

                                Dim sw As New StreamWriter(Application.StartupPath + "\ClientMa.txt", True)
                                sw.WriteLine(ClientName)
                                sw.Close()
                            Catch ex As Exception
                            End Try
                            Return True
                        End If
                    End If
                Catch ex As Exception
                    ' OpenFile may be Nothing, or may already be closed, depending on where the
                    ' exception happened. The inner Try absorbs any error from closing it.
                    Try
                        OpenFile.Close()
                    Catch ex1 As Exception
                    End Try
                    ' Appends rather than overwrites. If a name is already recorded, the new line
                    ' lands after it, and later reads still compare only against the first line.
                    Try
                        'Writing on File for first Time Only
                        Dim sw As New StreamWriter(Application.StartupPath + "\ClientMa.txt", True)
                        sw.WriteLine(ClientName)
                        sw.Close()
                    Catch ex1 As Exception
                    End Try
                    Return True
                End Try
            End Function

            ''' <summary>
            ''' Sets IsMultiUser first, then runs the checks in a fixed order. Each Get...Info call
            ''' is made only when its check is reached. The first decisive result sets the code: L1
            ''' true gives 11, L2 true gives 3, L3 through L11 true give 4 through 12, and L12 true
            ''' gives 13. If every check fails, the result is 0. Code 11 can come from either L1 or
            ''' L10. The codes are whole numbers even though the return type is Double.
            ''' </summary>
            Public Function CheckMultiUserRegistration() As Double
                Dim rtnVal As Double = 0
                IsMultiUser = CheckRegistration.CheckMultiUserActivationNo(Me)
                If CheckKnownCustL1(Me, GetUserSelSerialNo(Me, "Registrationid"), "Registrationid") = True Then
                    rtnVal = 11
                ElseIf CheckKnownCustVSSL2(Me, GetUserSelGlobalInfo(Me)) = False Then
                    If CheckKnownCustL3(Me, GetVarientSerialNo(Me)) = False Then
                        If CheckRegS1Version3L4(Me, GetRegS1Version3Info(Me)) = False Then
                            If CheckRegS1Version2L5(Me, GetRegS1Version2Info(Me)) = False Then
                                If CheckRegController2L6(Me, GetRegController2Info(Me)) = False Then
                                    If CheckRegCompany2L7(Me, GetRegCompany2Info(Me)) = False Then
                                        If CheckRegCostCat2L8(Me, GetRegCostCat2Info(Me)) = False Then
                                            If CheckRegSupervisor2L9(Me, GetRegSupervisor2Info(Me)) = False Then
                                                If CheckRegLabourL10(Me, GetRegLabourInfo(Me)) = False Then
                                                    If CheckRegLedgerL11(Me, GetRegLedgerInfo(Me)) = False Then
                                                        If CheckRegDeptL12(Me, GetRegDeptInfo(Me)) = True Then
                                                            rtnVal = 13
                                                        End If
                                                    Else : rtnVal = 12
                                                    End If
                                                Else : rtnVal = 11
                                                End If
                                            Else : rtnVal = 10
                                            End If
                                        Else : rtnVal = 9
                                        End If
                                    Else : rtnVal = 8
                                    End If
                                Else : rtnVal = 7
                                End If
                            Else : rtnVal = 6
                            End If
                        Else : rtnVal = 5
                        End If
                    Else : rtnVal = 4
                    End If
                Else : rtnVal = 3
                End If
                Return rtnVal
            End Function
            ''' <summary>
            ''' Same chain as the parameterless overload, but it first tries the Activationid serial
            ''' (code 1) and then the Registrationid serial (code 2). Codes 3 to 13 and 0 follow the
            ''' same order. RegId and CDId are copied to the ByRef arguments whatever the result, so
            ''' they hold whatever earlier calls left in those fields.
            ''' </summary>
            Public Function CheckMultiUserRegistration(ByRef RegistrationID As String, ByRef CDKey As String) As Double
                Dim rtnVal As Double = 0
                IsMultiUser = CheckRegistration.CheckMultiUserActivationNo(Me)
                If CheckKnownCustL1(Me, GetUserSelSerialNo(Me, "Activationid"), "Activationid") = True Then
                    rtnVal = 1
                ElseIf CheckKnownCustL1(Me, GetUserSelSerialNo(Me, "Registrationid"), "Registrationid") = True Then
                    rtnVal = 2
                ElseIf CheckKnownCustVSSL2(Me, GetUserSelGlobalInfo(Me)) = False Then
                    If CheckKnownCustL3(Me, GetVarientSerialNo(Me)) = False Then
                        If CheckRegS1Version3L4(Me, GetRegS1Version3Info(Me)) = False Then
                            If CheckRegS1Version2L5(Me, GetRegS1Version2Info(Me)) = False Then
                                If CheckRegController2L6(Me, GetRegController2Info(Me)) = False Then
                                    If CheckRegCompany2L7(Me, GetRegCompany2Info(Me)) = False Then
                                        If CheckRegCostCat2L8(Me, GetRegCostCat2Info(Me)) = False Then
                                            If CheckRegSupervisor2L9(Me, GetRegSupervisor2Info(Me)) = False Then
                                                If CheckRegLabourL10(Me, GetRegLabourInfo(Me)) = False Then
                                                    If CheckRegLedgerL11(Me, GetRegLedgerInfo(Me)) = False Then
                                                        If CheckRegDeptL12(Me, GetRegDeptInfo(Me)) = True Then
                                                            rtnVal = 13
                                                        End If
                                                    Else : rtnVal = 12
                                                    End If
                                                Else : rtnVal = 11
                                                End If
                                            Else : rtnVal = 10
                                            End If
                                        Else : rtnVal = 9
                                        End If
                                    Else : rtnVal = 8
                                    End If
                                Else : rtnVal = 7
                                End If
                            Else : rtnVal = 6
                            End If
                        Else : rtnVal = 5
                        End If
                    Else : rtnVal = 4
                    End If
                Else : rtnVal = 3
                End If
                RegistrationID = RegId
                CDKey = CDId

                Return rtnVal
            End Function

            ''' <summary>
            ''' Returns True only when the first 29 characters of ERWIN.DLL at the drive root equal
            ''' GActKey. The Try block replaces fso with a fresh FileSystemObject, and any error
            ''' there is ignored.
            ''' </summary>
            Public Function CheckSettings2011_ComboMulti(ByVal GActKey As String) As Boolean

                Try
                    Me.fso = New Scripting.FileSystemObject
                    Dim Supervisorfolder As Scripting.Folder = GetWinDir() + "\EXP_WIN"
                Catch ex As System.Exception
                End Try

                Dim FS As StreamReader
                ' Left(...,3) keeps the drive root of the EXP_WIN path. For example, if GetWinDir
                ' returns C:\WINDOWS, the path becomes C:\ERWIN.DLL.
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "ERWIN.DLL"

                Dim sLine As String = ""
                ' Both branches read the file and overwrite ActId, so the outcome depends only on
                ' the file contents. The one exception is a missing file, which returns False and
                ' leaves the previous ActId in place.
                If ActId = Nothing Then
                    If Not File.Exists(LPath) Then
                        Return False
                    End If
                    FS = New StreamReader(LPath)
                    ' Lines are joined with no separator. Mid then keeps at most the first 29
                    ' characters, so a shorter file yields its whole text and an empty file yields
                    ' "".
                    Do While FS.Peek <> -1
                        sLine = sLine + FS.ReadLine()
                    Loop
                    ActId = Mid(sLine, 1, 29)
                Else
                    If Not File.Exists(LPath) Then
                        Return False
                    End If
                    FS = New StreamReader(LPath)
                    Do While FS.Peek <> -1
                        sLine = sLine + FS.ReadLine()
                    Loop
                    ActId = Mid(sLine, 1, 29)
                    FS.Close()
                    FS = Nothing
                End If

                ' A VB string comparison treats Nothing and "" as equal, so an empty file also
                ' returns False.
                If ActId = Nothing Then
                    Return (False)
                Else
                    ' ActId is at most 29 characters, so a GActKey of any other length never
                    ' matches.
                    If ActId <> GActKey Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                End If
            End Function
            ''' <summary>
            ''' Works the same way as CheckSettings2011_ComboMulti but reads Win32Rp.exe at the
            ''' drive root.
            ''' </summary>
            Public Function CheckSettings2012_ComboMulti(ByVal GActKey As String) As Boolean

                Try
                    Me.fso = New Scripting.FileSystemObject
                    Dim Supervisorfolder As Scripting.Folder = GetWinDir() + "\EXP_WIN"
                Catch ex As System.Exception
                End Try

                Dim FS As StreamReader
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "Win32Rp.exe"

                Dim sLine As String = ""
                If ActId = Nothing Then
                    If Not File.Exists(LPath) Then
                        Return (False)
                    End If
                    FS = New StreamReader(LPath)
                    Do While FS.Peek <> -1
                        sLine = sLine + FS.ReadLine()
                    Loop
                    ActId = Mid(sLine, 1, 29)
                Else
                    If Not File.Exists(LPath) Then
                        Return (False)
                    End If
                    FS = New StreamReader(LPath)
                    Do While FS.Peek <> -1
                        sLine = sLine + FS.ReadLine()
                    Loop
                    ActId = Mid(sLine, 1, 29)
                    FS.Close()
                    FS = Nothing
                End If

                If ActId = Nothing Then
                    Return (False)
                Else
                    If ActId <> GActKey Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                End If
            End Function
            ''' <summary>
            ''' Works the same way as CheckSettings2011_ComboMulti but reads DBPrWin.exe at the
            ''' drive root.
            ''' </summary>
            Public Function CheckSettings2013_ComboMulti(ByVal GActKey As String) As Boolean

                Try
                    Me.fso = New Scripting.FileSystemObject
                    Dim Supervisorfolder As Scripting.Folder = GetWinDir() + "\EXP_WIN"
                Catch ex As System.Exception
                End Try

                Dim FS As StreamReader
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "DBPrWin.exe"

                Dim sLine As String = ""
                If ActId = Nothing Then
                    If Not File.Exists(LPath) Then
                        Return (False)
                    End If
                    FS = New StreamReader(LPath)
                    Do While FS.Peek <> -1
                        sLine = sLine + FS.ReadLine()
                    Loop
                    ActId = Mid(sLine, 1, 29)
                Else
                    If Not File.Exists(LPath) Then
                        Return (False)
                    End If
                    FS = New StreamReader(LPath)
                    Do While FS.Peek <> -1
                        sLine = sLine + FS.ReadLine()
                    Loop
                    ActId = Mid(sLine, 1, 29)
                    FS.Close()
                    FS = Nothing
                End If

                If ActId = Nothing Then
                    Return (False)
                Else
                    If ActId <> GActKey Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                End If
            End Function
            ''' <summary>
            ''' Single-path version of the same check against NewTxtv.exe: if the file exists, its
            ''' first 29 joined characters replace ActId and are compared with GActKey.
            ''' </summary>
            Public Function CheckSettings2015_ComboMulti(ByVal GActKey As String) As Boolean

                Try
                    Me.fso = New Scripting.FileSystemObject
                    Dim Supervisorfolder As Scripting.Folder = GetWinDir() + "\EXP_WIN"
                Catch ex As System.Exception
                End Try

                Dim FS As StreamReader
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "NewTxtv.exe"

                If Not File.Exists(LPath) Then
                    Return (False)
                End If
                FS = New StreamReader(LPath)
                Dim sLine As String = ""
                Do While FS.Peek <> -1
                    sLine = sLine + FS.ReadLine()
                Loop
                ActId = Mid(sLine, 1, 29)
                FS.Close()
                FS = Nothing

                If ActId = Nothing Then
                    Return (False)
                Else
                    If ActId <> GActKey Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                End If
            End Function
            ''' <summary>
            ''' Same single-path check as CheckSettings2015_ComboMulti, reading RcptWin.exe.
            ''' </summary>
            Public Function CheckSettings2017_ComboMulti(ByVal GActKey As String) As Boolean

                Try
                    Me.fso = New Scripting.FileSystemObject
                    Dim Supervisorfolder As Scripting.Folder = GetWinDir() + "\EXP_WIN"
                Catch ex As System.Exception
                End Try

                Dim FS As StreamReader
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "RcptWin.exe"

                If Not File.Exists(LPath) Then
                    Return (False)
                End If
                FS = New StreamReader(LPath)
                Dim sLine As String = ""
                Do While FS.Peek <> -1
                    sLine = sLine + FS.ReadLine()
                Loop
                ActId = Mid(sLine, 1, 29)
                FS.Close()
                FS = Nothing

                If ActId = Nothing Then
                    Return (False)
                Else
                    If ActId <> GActKey Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                End If
            End Function
            ''' <summary>
            ''' The file name is built from RegYear; for example, "2018" gives DBP2018Win.exe at the
            ''' drive root. Unlike the fixed-year methods, the key is the entire first line with no
            ''' 29-character cut. An empty file leaves ActId holding whatever an earlier call
            ''' stored.
            ''' </summary>
            Public Function CheckSettingsCommon_ComboMulti(ByVal GActKey As String, ByVal RegYear As String) As Boolean

                Try
                    Me.fso = New Scripting.FileSystemObject
                    Dim Supervisorfolder As Scripting.Folder = GetWinDir() + "\EXP_WIN"
                Catch ex As System.Exception
                End Try

                Dim FS As StreamReader
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "DBP" + RegYear + "Win.exe"

                If Not File.Exists(LPath) Then
                    Return (False)
                End If
                FS = New StreamReader(LPath)
                Dim sLine As String = ""
                Dim i As Integer
                i = 0
                Do While FS.Peek <> -1
                    If i = 0 Then
                        ActId = FS.ReadLine()
                        sLine = sLine + ActId
                    Else
                        sLine = sLine + FS.ReadLine()
                    End If
                    i = i + 1
                Loop
                FS.Close()
                FS = Nothing

                If ActId = Nothing Then
                    Return (False)
                Else
                    If ActId <> GActKey Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                End If
            End Function
            ''' <summary>
            ''' Same single-path check as CheckSettings2015_ComboMulti, reading AcMngWin.exe.
            ''' </summary>
            Public Function CheckSettings2016_ComboMulti(ByVal GActKey As String) As Boolean

                Try
                    Me.fso = New Scripting.FileSystemObject
                    Dim Supervisorfolder As Scripting.Folder = GetWinDir() + "\EXP_WIN"
                Catch ex As System.Exception
                End Try

                Dim FS As StreamReader
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "AcMngWin.exe"

                If Not File.Exists(LPath) Then
                    Return (False)
                End If
                FS = New StreamReader(LPath)
                Dim sLine As String = ""
                Do While FS.Peek <> -1
                    sLine = sLine + FS.ReadLine()
                Loop
                ActId = Mid(sLine, 1, 29)
                FS.Close()
                FS = Nothing

                If ActId = Nothing Then
                    Return (False)
                Else
                    If ActId <> GActKey Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                End If
            End Function
            ''' <summary>
            ''' Same single-path check as CheckSettings2015_ComboMulti, reading TrWpWin.exe.
            ''' </summary>
            Public Function CheckSettings2014_ComboMulti(ByVal GActKey As String) As Boolean

                Try
                    Me.fso = New Scripting.FileSystemObject
                    Dim Supervisorfolder As Scripting.Folder = GetWinDir() + "\EXP_WIN"
                Catch ex As System.Exception
                End Try

                Dim FS As StreamReader
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "TrWpWin.exe"

                If Not File.Exists(LPath) Then
                    Return (False)
                End If
                FS = New StreamReader(LPath)
                Dim sLine As String = ""
                Do While FS.Peek <> -1
                    sLine = sLine + FS.ReadLine()
                Loop
                ActId = Mid(sLine, 1, 29)
                FS.Close()
                FS = Nothing

                If ActId = Nothing Then
                    Return (False)
                Else
                    If ActId <> GActKey Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                End If
            End Function
            ''' <summary>
            ''' Reads ERWIN.DLL, the same file CheckSettings2011_ComboMulti compares. Returns
            ''' Nothing if the file is missing or if the leading number falls outside the accepted
            ''' range, because SActKey is then never assigned.
            ''' </summary>
            Public Function GetActKey2011_ComboMulti() As String
                Dim sLine As String
                Dim SActKey As String
                LPath = Left(GetWinDir() + "\EXP_WIN", 3) + "ERWIN.DLL"
                If Not File.Exists(LPath) Then Return (Nothing)
                Dim ActFile As StreamReader
                ActFile = New StreamReader(LPath)
                Do While ActFile.Peek <> -1
                    sLine = sLine + ActFile.ReadLine()
                Loop
                ' Takes up to 36 characters starting at position 31, which is just past the
                ' 29-character activation key and one more character that
                ' CheckSettings2011_ComboMulti does not use.
                CDId = Mid(sLine, 31, 36)
                ActFile.Close()
                ActFile = Nothing
                ' Glb_CDKey is CDId from its 8th character to the end.
                Glb_CDKey = Mid(CDId, 8, 36)
                ' Val reads the first 8 characters of CDId as a number. Only values inside this
                ' range lead to the DecCdKey calls; anything else leaves SActKey unset.
                If Val(Left(CDId, 8)) >= 21450130 And Val(Left(CDId, 8)) < 21620333 Then
                    Dim lStart As String
                    Dim lEnd As String
                    Dim lGap As String
                    ' Three slices of CDId are each passed through DecCdKey, and the three results
                    ' are then combined by a final DecCdKey call. The result depends on
                    ' GetRegisVertion for the third slice.
                    lStart = DecCdKey(Mid(CDId, 9, 18), 18, 6)
                    lGap = DecCdKey(Mid(CDId, 27, 18), 3, 1)
                    lEnd = DecCdKey(Mid(CDId, 45, 18), GetRegisVertion(), 6)
                    SActKey = DecCdKey(lStart, lGap, lEnd)
                End If
                Return (SActKey)
            End Function
        End Class

    End Class
End Namespace
