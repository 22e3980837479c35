' The getters and the numbered level checks answer without reading the Setup, IdName, SerialNo or
' Info they are given, so a caller may pass each getter's text to its matching check
' (GetRegLedgerInfo to CheckRegLedgerL11, for example) and get False at every level in any order.
' The text functions return String.Empty, except getNumberToAlpha_2018, which returns Nothing. The
' six key-layout properties and both encoders throw NotSupportedException instead of giving a
' value, so any caller that reads a key part or builds a key must expect that exception.
Namespace RemoteClass
    ''' <summary>
    ''' The multi-user registration chain that Database_Setup runs (levels L1 to L12, their getters) and
    ''' the CD-key coding it uses. The registration records, key tables and key layout they read are not
    ''' in the repository, so this module knows no registration: every getter finds nothing, every check
    ''' refuses, no key decodes and none is made. It never lets a licence check pass.
    ''' </summary>
    Public Module CheckRegistration

        ''' <summary>
        ''' False is returned without touching Setup, so no multi-user activation number is ever
        ''' accepted.
        ''' </summary>
        Public Function CheckMultiUserActivationNo(ByVal Setup As DALC_Combo.Database_Setup) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' IdName is never read; a caller comparing this result with a stored serial gets
        ''' String.Empty whatever name it passes.
        ''' </summary>
        Public Function GetUserSelSerialNo(ByVal Setup As DALC_Combo.Database_Setup, ByVal IdName As String) As String
            Return String.Empty
        End Function

        Public Function GetUserSelGlobalInfo(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetVarientSerialNo(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegS1Version3Info(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegS1Version2Info(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegController2Info(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegCompany2Info(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegCostCat2Info(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegSupervisor2Info(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegLabourInfo(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegLedgerInfo(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        Public Function GetRegDeptInfo(ByVal Setup As DALC_Combo.Database_Setup) As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' Neither SerialNo nor IdName is read, so even a serial equal to the one
        ''' GetUserSelSerialNo returned is refused at this first level.
        ''' </summary>
        Public Function CheckKnownCustL1(ByVal Setup As DALC_Combo.Database_Setup, ByVal SerialNo As String, ByVal IdName As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Info is never read, so passing in GetUserSelGlobalInfo's result still gives False.
        ''' </summary>
        Public Function CheckKnownCustVSSL2(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' SerialNo is ignored, as at the first level.
        ''' </summary>
        Public Function CheckKnownCustL3(ByVal Setup As DALC_Combo.Database_Setup, ByVal SerialNo As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Each check from here through the twelfth level ignores Info and returns False, matching
        ''' the getter of the same name above.
        ''' </summary>
        Public Function CheckRegS1Version3L4(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        Public Function CheckRegS1Version2L5(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        Public Function CheckRegController2L6(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        Public Function CheckRegCompany2L7(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        Public Function CheckRegCostCat2L8(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        Public Function CheckRegSupervisor2L9(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        Public Function CheckRegLabourL10(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        Public Function CheckRegLedgerL11(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        Public Function CheckRegDeptL12(ByVal Setup As DALC_Combo.Database_Setup, ByVal Info As String) As Boolean
            Return False
        End Function

        ''' <summary>No CD key decodes: the result is always empty.</summary>
        Public Function DecCdKey(ByVal Text As String, ByVal Key1 As Object, ByVal Key2 As Object) As String
            ' Key1 and Key2 are typed Object and never inspected, so keys of any type are accepted
            ' without a conversion error.
            Return String.Empty
        End Function

        ''' <summary>
        ''' Zero is the registration version reported in every case; a caller that branches on the
        ''' version takes whichever path zero selects.
        ''' </summary>
        Public Function GetRegisVertion() As Integer
            Return 0
        End Function

        ''' <summary>The 2018 token table is not in the repository: no token is found.</summary>
        Public Function getNumberToAlpha_2018(ByVal str As String) As String
            ' Unlike the other text functions this returns Nothing rather than String.Empty, so a
            ' caller that calls a String method on the result without a null test gets a
            ' NullReferenceException.
            Return Nothing
        End Function

        ''' <summary>No hardware key is derived: the result is always empty.</summary>
        Public Function EncryptString(ByVal Text As String) As String
            ' Text is never read; every input gives the same empty result.
            Return String.Empty
        End Function

        ''' <summary>The CD key's layout is not in the repository, so no part of it can be taken.</summary>
        Public ReadOnly Property Left1YearPart() As Integer
            Get
                ' Because each of the six layout getters throws, an expression such as Mid(key,
                ' Left1YearPart, Left1YearPartLen) fails on the first property read, before any
                ' text is taken from the key.
                Throw New NotSupportedException("The CD key layout is not in this build.")
            End Get
        End Property

        Public ReadOnly Property Left1YearPartLen() As Integer
            Get
                Throw New NotSupportedException("The CD key layout is not in this build.")
            End Get
        End Property

        Public ReadOnly Property RightHalf1YearPart() As Integer
            Get
                Throw New NotSupportedException("The CD key layout is not in this build.")
            End Get
        End Property

        Public ReadOnly Property RightHalf1YearPartLen() As Integer
            Get
                Throw New NotSupportedException("The CD key layout is not in this build.")
            End Get
        End Property

        ''' <summary>
        ''' The multi-user flag's position throws in the same way, so code that reads the user count
        ''' from a key stops here.
        ''' </summary>
        Public ReadOnly Property FlagPartOfMultiUser() As Integer
            Get
                Throw New NotSupportedException("The CD key layout is not in this build.")
            End Get
        End Property

        Public ReadOnly Property FlagPartOfMultiUserLen() As Integer
            Get
                Throw New NotSupportedException("The CD key layout is not in this build.")
            End Get
        End Property

        ''' <summary>No activation key is made.</summary>
        Public Function EncodeUserCount(ByVal Part As String, Optional ByVal NoOfUser As Integer = 0) As String
            ' The exception is thrown before any argument is looked at, so Nothing for Part or any
            ' NoOfUser, including the default 0, gives NotSupportedException and not an argument
            ' error.
            Throw New NotSupportedException("No activation key is made in this build.")
        End Function

        Public Function EncodeCDKey(ByVal YearPart As String, ByVal MonthPart As String, ByVal UserCountPart As String) As String
            ' None of the three parts is read; the call always throws.
            Throw New NotSupportedException("No activation key is made in this build.")
        End Function

    End Module
End Namespace
