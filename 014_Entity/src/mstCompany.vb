''' <summary>
''' Holds one company record as 47 private fields, each exposed through a plain read-write property,
''' and moves that record between database rows and the rest of the program. Values come in through
''' the long constructor, whose parameters follow the column order, or through DataSetToEntity,
''' which reads each column of a DataRow by name. Values go out by name through Value, or by column
''' position through CurrObjVal, GetObjName, CurrObjOleDataType and CurrObjMySQLDataType. Those four
''' all switch on Pvt_Position, which this class reads but never sets, so one position yields one
''' column's value, its name and its OleDb and MySQL types. Column order 0 to 46 is the same in the
''' constructor, those four methods and DataSetToEntity, and the count 47 is both passed to the base
''' constructor and returned by FieldCount.
''' </summary>
<Serializable()> _
Public Class mstCompany
    Inherits Entity_BaseClass
#Region "Constuctors"
    ''' <summary>
    ''' Builds an empty record. Every field keeps its declared default: 0 for the numeric fields,
    ''' empty strings for the text fields, and the culture-parsed 1900 literal for the two date
    ''' fields.
    ''' </summary>
    Sub New()
        ' 47 is the number of positions, 0 to 46, handled by CurrObjVal, GetObjName and both type
        ' methods, and it is the value FieldCount returns. Adding or removing a column means
        ' changing this count, both constructors, FieldCount and every Case list together.
        MyBase.New(47)
    End Sub
    ''' <summary>
    ''' Sets every field in one call, with the parameters in the same order as positions 0 to 46.
    ''' AYearFrom and AYearTo arrive as String, and UserStatus, IsCompDel and Flag1 arrive as
    ''' Double. Each is narrowed into its field by implicit conversion. Nothing in this constructor
    ''' catches a failed conversion, unlike DataSetToEntity, so a bad value throws out of New and no
    ''' object is produced.
    ''' </summary>
    Sub New(ByVal PMT_id As Integer, ByVal PMT_OrgCode As String, ByVal PMT_OrgName As String, ByVal PMT_DisplayName As String, ByVal PMT_Block1 As String, ByVal PMT_Build2 As String, ByVal PMT_PostOffice3 As String, ByVal PMT_SubDivi4 As String, ByVal PMT_Town As String, ByVal PMT_State As String, ByVal PMT_Pincode As String, ByVal PMT_Email As String, ByVal PMT_OrgType As String, ByVal PMT_AYearFrom As String, ByVal PMT_AYearTo As String, ByVal PMT_PANNo As String, ByVal PMT_PANWard As String, ByVal PMT_TANNo As String, ByVal PMT_TANWard As String, ByVal PMT_Status As String, ByVal PMT_chkOrgAddChange As String, ByVal PMT_RespName As String, ByVal PMT_RespDesignation As String, ByVal PMT_RespAddress1 As String, ByVal PMT_RespAddress2 As String, ByVal PMT_RespAddress3 As String, ByVal PMT_RespAddress4 As String, ByVal PMT_RespAddress5 As String, ByVal PMT_RespState As String, ByVal PMT_RespPincode As String, ByVal PMT_chkRespAddChange As String, ByVal PMT_WhetherTDSAss As String, ByVal PMT_AssesseeCode As String, ByVal PMT_UserName As String, ByVal PMT_Password As String, ByVal PMT_UserStatus As Double, ByVal PMT_TelePhone As String, ByVal PMT_FaxNo As String, ByVal PMT_RespTelePhone As String, ByVal PMT_RespFaxNo As String, ByVal PMT_RespFatherName As String, ByVal PMT_FinancialYear As Integer, ByVal PMT_IsCompDel As Double, ByVal PMT_Flag1 As Double, ByVal PMT_ResPan As String, ByVal PMT_ITDPassword As String, ByVal PMT_BsrDvision As String)
        MyBase.New(47)
        PVT_id = PMT_id
        ' String parameters are stored exactly as passed. A Nothing argument stays Nothing, unlike
        ' the empty-string defaults the parameterless constructor leaves.
        PVT_OrgCode = PMT_OrgCode
        PVT_OrgName = PMT_OrgName
        PVT_DisplayName = PMT_DisplayName
        PVT_Block1 = PMT_Block1
        PVT_Build2 = PMT_Build2
        PVT_PostOffice3 = PMT_PostOffice3
        PVT_SubDivi4 = PMT_SubDivi4
        PVT_Town = PMT_Town
        PVT_State = PMT_State
        PVT_Pincode = PMT_Pincode
        PVT_Email = PMT_Email
        PVT_OrgType = PMT_OrgType
        ' The string becomes a Date through the current culture. A text whose first two parts are
        ' both 12 or less therefore names different days under month-first and day-first cultures.
        ' Text that is not a date throws InvalidCastException here.
        PVT_AYearFrom = PMT_AYearFrom
        PVT_AYearTo = PMT_AYearTo
        PVT_PANNo = PMT_PANNo
        PVT_PANWard = PMT_PANWard
        PVT_TANNo = PMT_TANNo
        PVT_TANWard = PMT_TANWard
        PVT_Status = PMT_Status
        PVT_chkOrgAddChange = PMT_chkOrgAddChange
        PVT_RespName = PMT_RespName
        PVT_RespDesignation = PMT_RespDesignation
        PVT_RespAddress1 = PMT_RespAddress1
        PVT_RespAddress2 = PMT_RespAddress2
        PVT_RespAddress3 = PMT_RespAddress3
        PVT_RespAddress4 = PMT_RespAddress4
        PVT_RespAddress5 = PMT_RespAddress5
        PVT_RespState = PMT_RespState
        PVT_RespPincode = PMT_RespPincode
        PVT_chkRespAddChange = PMT_chkRespAddChange
        PVT_WhetherTDSAss = PMT_WhetherTDSAss
        PVT_AssesseeCode = PMT_AssesseeCode
        PVT_UserName = PMT_UserName
        PVT_Password = PMT_Password
        ' Double to Integer rounds to the nearest whole number, with ties going to the even one.
        ' So 2.7 stores 3, 2.5 stores 2 and 3.5 stores 4. A value outside the Integer range throws
        ' OverflowException.
        PVT_UserStatus = PMT_UserStatus
        PVT_TelePhone = PMT_TelePhone
        PVT_FaxNo = PMT_FaxNo
        PVT_RespTelePhone = PMT_RespTelePhone
        PVT_RespFaxNo = PMT_RespFaxNo
        PVT_RespFatherName = PMT_RespFatherName
        PVT_FinancialYear = PMT_FinancialYear
        ' Uses the same Double-to-Integer rounding as UserStatus, so 0.4 stores 0, 0.6 stores 1
        ' and 0.5 stores 0.
        PVT_IsCompDel = PMT_IsCompDel
        ' Flag1 is narrowed the same way as IsCompDel. 1.5 stores 2 because the tie goes to the
        ' even value.
        PVT_Flag1 = PMT_Flag1
        PVT_ResPan = PMT_ResPan
        PVT_ITDPassword = PMT_ITDPassword
        PVT_BsrDvision = PMT_BsrDvision
    End Sub
#End Region
#Region "Field Of table"
    ''' <summary>
    ''' id is one of five Integer fields, along with UserStatus, FinancialYear, IsCompDel and Flag1.
    ''' All five are parsed with Val in DataSetToEntity, and their positions 0, 35, 41, 42 and 43
    ''' are the ones the type methods report as Integer or Int32.
    ''' </summary>
    Dim PVT_id As Integer = 0
    Public Property id() As Integer
        Get
            Return PVT_id
        End Get
        Set(ByVal value As Integer)
            PVT_id = value
        End Set
    End Property
    ''' <summary>
    ''' Text fields start as empty strings, not Nothing. On a fresh object, Value for any text
    ''' column therefore returns "".
    ''' </summary>
    Dim PVT_OrgCode As String = ""
    Public Property OrgCode() As String
        Get
            Return PVT_OrgCode
        End Get
        Set(ByVal value As String)
            PVT_OrgCode = value
        End Set
    End Property
    Dim PVT_OrgName As String = ""
    Public Property OrgName() As String
        Get
            Return PVT_OrgName
        End Get
        Set(ByVal value As String)
            PVT_OrgName = value
        End Set
    End Property
    Dim PVT_DisplayName As String = ""
    Public Property DisplayName() As String
        Get
            Return PVT_DisplayName
        End Get
        Set(ByVal value As String)
            PVT_DisplayName = value
        End Set
    End Property
    Dim PVT_Block1 As String = ""
    Public Property Block1() As String
        Get
            Return PVT_Block1
        End Get
        Set(ByVal value As String)
            PVT_Block1 = value
        End Set
    End Property
    Dim PVT_Build2 As String = ""
    Public Property Build2() As String
        Get
            Return PVT_Build2
        End Get
        Set(ByVal value As String)
            PVT_Build2 = value
        End Set
    End Property
    Dim PVT_PostOffice3 As String = ""
    Public Property PostOffice3() As String
        Get
            Return PVT_PostOffice3
        End Get
        Set(ByVal value As String)
            PVT_PostOffice3 = value
        End Set
    End Property
    Dim PVT_SubDivi4 As String = ""
    Public Property SubDivi4() As String
        Get
            Return PVT_SubDivi4
        End Get
        Set(ByVal value As String)
            PVT_SubDivi4 = value
        End Set
    End Property
    Dim PVT_Town As String = ""
    Public Property Town() As String
        Get
            Return PVT_Town
        End Get
        Set(ByVal value As String)
            PVT_Town = value
        End Set
    End Property
    Dim PVT_State As String = ""
    Public Property State() As String
        Get
            Return PVT_State
        End Get
        Set(ByVal value As String)
            PVT_State = value
        End Set
    End Property
    Dim PVT_Pincode As String = ""
    Public Property Pincode() As String
        Get
            Return PVT_Pincode
        End Get
        Set(ByVal value As String)
            PVT_Pincode = value
        End Set
    End Property
    Dim PVT_Email As String = ""
    Public Property Email() As String
        Get
            Return PVT_Email
        End Get
        Set(ByVal value As String)
            PVT_Email = value
        End Set
    End Property
    Dim PVT_OrgType As String = ""
    Public Property OrgType() As String
        Get
            Return PVT_OrgType
        End Get
        Set(ByVal value As String)
            PVT_OrgType = value
        End Set
    End Property
    ''' <summary>
    ''' The literal is converted to a Date each time an instance is built, using the current
    ''' culture. The default day itself depends on the culture's order: month-first reads it as 4
    ''' January, day-first as 1 April. DataSetToEntity assigns the same literal on a failed read, so
    ''' its result always matches this default under the same culture.
    ''' </summary>
    Dim PVT_AYearFrom As Date = "01/04/1900"
    Public Property AYearFrom() As Date
        Get
            Return PVT_AYearFrom
        End Get
        Set(ByVal value As Date)
            PVT_AYearFrom = value
        End Set
    End Property
    ''' <summary>
    ''' Has the same culture-parsed default as AYearFrom. Nothing in this class checks that AYearTo
    ''' falls after AYearFrom.
    ''' </summary>
    Dim PVT_AYearTo As Date = "01/04/1900"
    Public Property AYearTo() As Date
        Get
            Return PVT_AYearTo
        End Get
        Set(ByVal value As Date)
            PVT_AYearTo = value
        End Set
    End Property
    Dim PVT_PANNo As String = ""
    Public Property PANNo() As String
        Get
            Return PVT_PANNo
        End Get
        Set(ByVal value As String)
            PVT_PANNo = value
        End Set
    End Property
    Dim PVT_PANWard As String = ""
    Public Property PANWard() As String
        Get
            Return PVT_PANWard
        End Get
        Set(ByVal value As String)
            PVT_PANWard = value
        End Set
    End Property
    Dim PVT_TANNo As String = ""
    Public Property TANNo() As String
        Get
            Return PVT_TANNo
        End Get
        Set(ByVal value As String)
            PVT_TANNo = value
        End Set
    End Property
    Dim PVT_TANWard As String = ""
    Public Property TANWard() As String
        Get
            Return PVT_TANWard
        End Get
        Set(ByVal value As String)
            PVT_TANWard = value
        End Set
    End Property
    Dim PVT_Status As String = ""
    Public Property Status() As String
        Get
            Return PVT_Status
        End Get
        Set(ByVal value As String)
            PVT_Status = value
        End Set
    End Property
    Dim PVT_chkOrgAddChange As String = ""
    Public Property chkOrgAddChange() As String
        Get
            Return PVT_chkOrgAddChange
        End Get
        Set(ByVal value As String)
            PVT_chkOrgAddChange = value
        End Set
    End Property
    Dim PVT_RespName As String = ""
    Public Property RespName() As String
        Get
            Return PVT_RespName
        End Get
        Set(ByVal value As String)
            PVT_RespName = value
        End Set
    End Property
    Dim PVT_RespDesignation As String = ""
    Public Property RespDesignation() As String
        Get
            Return PVT_RespDesignation
        End Get
        Set(ByVal value As String)
            PVT_RespDesignation = value
        End Set
    End Property
    Dim PVT_RespAddress1 As String = ""
    Public Property RespAddress1() As String
        Get
            Return PVT_RespAddress1
        End Get
        Set(ByVal value As String)
            PVT_RespAddress1 = value
        End Set
    End Property
    Dim PVT_RespAddress2 As String = ""
    Public Property RespAddress2() As String
        Get
            Return PVT_RespAddress2
        End Get
        Set(ByVal value As String)
            PVT_RespAddress2 = value
        End Set
    End Property
    Dim PVT_RespAddress3 As String = ""
    Public Property RespAddress3() As String
        Get
            Return PVT_RespAddress3
        End Get
        Set(ByVal value As String)
            PVT_RespAddress3 = value
        End Set
    End Property
    Dim PVT_RespAddress4 As String = ""
    Public Property RespAddress4() As String
        Get
            Return PVT_RespAddress4
        End Get
        Set(ByVal value As String)
            PVT_RespAddress4 = value
        End Set
    End Property
    Dim PVT_RespAddress5 As String = ""
    Public Property RespAddress5() As String
        Get
            Return PVT_RespAddress5
        End Get
        Set(ByVal value As String)
            PVT_RespAddress5 = value
        End Set
    End Property
    Dim PVT_RespState As String = ""
    Public Property RespState() As String
        Get
            Return PVT_RespState
        End Get
        Set(ByVal value As String)
            PVT_RespState = value
        End Set
    End Property
    Dim PVT_RespPincode As String = ""
    Public Property RespPincode() As String
        Get
            Return PVT_RespPincode
        End Get
        Set(ByVal value As String)
            PVT_RespPincode = value
        End Set
    End Property
    Dim PVT_chkRespAddChange As String = ""
    Public Property chkRespAddChange() As String
        Get
            Return PVT_chkRespAddChange
        End Get
        Set(ByVal value As String)
            PVT_chkRespAddChange = value
        End Set
    End Property
    Dim PVT_WhetherTDSAss As String = ""
    Public Property WhetherTDSAss() As String
        Get
            Return PVT_WhetherTDSAss
        End Get
        Set(ByVal value As String)
            PVT_WhetherTDSAss = value
        End Set
    End Property
    Dim PVT_AssesseeCode As String = ""
    Public Property AssesseeCode() As String
        Get
            Return PVT_AssesseeCode
        End Get
        Set(ByVal value As String)
            PVT_AssesseeCode = value
        End Set
    End Property
    Dim PVT_UserName As String = ""
    Public Property UserName() As String
        Get
            Return PVT_UserName
        End Get
        Set(ByVal value As String)
            PVT_UserName = value
        End Set
    End Property
    Dim PVT_Password As String = ""
    Public Property Password() As String
        Get
            Return PVT_Password
        End Get
        Set(ByVal value As String)
            PVT_Password = value
        End Set
    End Property
    ''' <summary>
    ''' The backing field is Integer while the property is Double. CurrObjOleDataType and
    ''' CurrObjMySQLDataType report this column as Integer or Int32, which matches the field rather
    ''' than the property.
    ''' </summary>
    Dim PVT_UserStatus As Integer = 0
    Public Property UserStatus() As Double
        Get
            ' Widens the stored Integer to Double. After setting 1.6, a read returns 2, never a
            ' fraction.
            Return PVT_UserStatus
        End Get
        Set(ByVal value As Double)
            ' This is a narrowing assignment. It rounds half to even, and it throws
            ' OverflowException for values outside the Integer range, such as 3E9. In that case
            ' the conversion fails before the assignment, so the field keeps its old value.
            PVT_UserStatus = value
        End Set
    End Property
    Dim PVT_TelePhone As String = ""
    Public Property TelePhone() As String
        Get
            Return PVT_TelePhone
        End Get
        Set(ByVal value As String)
            PVT_TelePhone = value
        End Set
    End Property
    Dim PVT_FaxNo As String = ""
    Public Property FaxNo() As String
        Get
            Return PVT_FaxNo
        End Get
        Set(ByVal value As String)
            PVT_FaxNo = value
        End Set
    End Property
    Dim PVT_RespTelePhone As String = ""
    Public Property RespTelePhone() As String
        Get
            Return PVT_RespTelePhone
        End Get
        Set(ByVal value As String)
            PVT_RespTelePhone = value
        End Set
    End Property
    Dim PVT_RespFaxNo As String = ""
    Public Property RespFaxNo() As String
        Get
            Return PVT_RespFaxNo
        End Get
        Set(ByVal value As String)
            PVT_RespFaxNo = value
        End Set
    End Property
    Dim PVT_RespFatherName As String = ""
    Public Property RespFatherName() As String
        Get
            Return PVT_RespFatherName
        End Get
        Set(ByVal value As String)
            PVT_RespFatherName = value
        End Set
    End Property
    ''' <summary>
    ''' Both the field and the property are Integer, so a set does no rounding, unlike UserStatus,
    ''' IsCompDel and Flag1.
    ''' </summary>
    Dim PVT_FinancialYear As Integer = 0
    Public Property FinancialYear() As Integer
        Get
            Return PVT_FinancialYear
        End Get
        Set(ByVal value As Integer)
            PVT_FinancialYear = value
        End Set
    End Property
    ''' <summary>
    ''' The field is Integer behind a Double property, the same arrangement as UserStatus. A read
    ''' therefore returns only whole numbers.
    ''' </summary>
    Dim PVT_IsCompDel As Integer = 0
    Public Property IsCompDel() As Double
        Get
            Return PVT_IsCompDel
        End Get
        Set(ByVal value As Double)
            ' Rounds half to even into the Integer field: 0.5 stores 0, 1.5 stores 2. A value
            ' outside the Integer range throws and leaves the field as it was.
            PVT_IsCompDel = value
        End Set
    End Property
    ''' <summary>
    ''' The field is Integer behind a Double property. Positions 43 in the type methods report
    ''' Integer or Int32 to match the field.
    ''' </summary>
    Dim PVT_Flag1 As Integer = 0
    Public Property Flag1() As Double
        Get
            Return PVT_Flag1
        End Get
        Set(ByVal value As Double)
            ' Uses the same narrowing as IsCompDel: 2.5 stores 2, and an out-of-range value throws
            ' OverflowException.
            PVT_Flag1 = value
        End Set
    End Property
    Dim PVT_ResPan As String = ""
    Public Property ResPan() As String
        Get
            Return PVT_ResPan
        End Get
        Set(ByVal value As String)
            PVT_ResPan = value
        End Set
    End Property
    Dim PVT_ITDPassword As String = ""
    Public Property ITDPassword() As String
        Get
            Return PVT_ITDPassword
        End Get
        Set(ByVal value As String)
            PVT_ITDPassword = value
        End Set
    End Property
    Dim PVT_BsrDvision As String = ""
    Public Property BsrDvision() As String
        Get
            Return PVT_BsrDvision
        End Get
        Set(ByVal value As String)
            PVT_BsrDvision = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Looks up a field by its column name, ignoring letter case, so "orgcode" and "OrgCode" reach
    ''' the same field. The result is the field boxed with its own type. That is Integer for id,
    ''' UserStatus, FinancialYear, IsCompDel and Flag1, Date for AYearFrom and AYearTo, and String
    ''' for the rest. Every name GetObjName returns is accepted here. A Nothing name throws
    ''' NullReferenceException at ToUpper before any Case is tried.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        ' ToUpper follows the current culture. Under a culture with dotted and dotless i,
        ' lower-case i does not become I, so a key such as "id" would miss its Case and fall to
        ' Case Else. Names passed already in upper case match under any culture.
        Select Case FieldName.ToUpper
            Case "ID"
                Return PVT_id
            Case "ORGCODE"
                Return PVT_OrgCode
            Case "ORGNAME"
                Return PVT_OrgName
            Case "DISPLAYNAME"
                Return PVT_DisplayName
            Case "BLOCK1"
                Return PVT_Block1
            Case "BUILD2"
                Return PVT_Build2
            Case "POSTOFFICE3"
                Return PVT_PostOffice3
            Case "SUBDIVI4"
                Return PVT_SubDivi4
            Case "TOWN"
                Return PVT_Town
            Case "STATE"
                Return PVT_State
            Case "PINCODE"
                Return PVT_Pincode
            Case "EMAIL"
                Return PVT_Email
            Case "ORGTYPE"
                Return PVT_OrgType
            ' Returns a boxed Date, not the string form the constructor accepts.
            Case "AYEARFROM"
                Return PVT_AYearFrom
            Case "AYEARTO"
                Return PVT_AYearTo
            Case "PANNO"
                Return PVT_PANNo
            Case "PANWARD"
                Return PVT_PANWard
            Case "TANNO"
                Return PVT_TANNo
            Case "TANWARD"
                Return PVT_TANWard
            Case "STATUS"
                Return PVT_Status
            Case "CHKORGADDCHANGE"
                Return PVT_chkOrgAddChange
            Case "RESPNAME"
                Return PVT_RespName
            Case "RESPDESIGNATION"
                Return PVT_RespDesignation
            Case "RESPADDRESS1"
                Return PVT_RespAddress1
            Case "RESPADDRESS2"
                Return PVT_RespAddress2
            Case "RESPADDRESS3"
                Return PVT_RespAddress3
            Case "RESPADDRESS4"
                Return PVT_RespAddress4
            Case "RESPADDRESS5"
                Return PVT_RespAddress5
            Case "RESPSTATE"
                Return PVT_RespState
            Case "RESPPINCODE"
                Return PVT_RespPincode
            Case "CHKRESPADDCHANGE"
                Return PVT_chkRespAddChange
            Case "WHETHERTDSASS"
                Return PVT_WhetherTDSAss
            Case "ASSESSEECODE"
                Return PVT_AssesseeCode
            Case "USERNAME"
                Return PVT_UserName
            Case "PASSWORD"
                Return PVT_Password
            ' Returns the Integer field, not the Double the property exposes. ISCOMPDEL and FLAG1
            ' behave the same way.
            Case "USERSTATUS"
                Return PVT_UserStatus
            Case "TELEPHONE"
                Return PVT_TelePhone
            Case "FAXNO"
                Return PVT_FaxNo
            Case "RESPTELEPHONE"
                Return PVT_RespTelePhone
            Case "RESPFAXNO"
                Return PVT_RespFaxNo
            Case "RESPFATHERNAME"
                Return PVT_RespFatherName
            Case "FINANCIALYEAR"
                Return PVT_FinancialYear
            Case "ISCOMPDEL"
                Return PVT_IsCompDel
            Case "FLAG1"
                Return PVT_Flag1
            Case "RESPAN"
                Return PVT_ResPan
            Case "ITDPASSWORD"
                Return PVT_ITDPassword
            Case "BSRDVISION"
                Return PVT_BsrDvision
            ' An unknown name gives an empty String rather than Nothing. Value("Nowhere") and
            ' Value("Town") on a blank town both return "", so a caller cannot tell a misspelt key
            ' from an empty text field. For numeric or date keys, a misspelling also changes the
            ' result's type to String.
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Each column is read in its own Try block, so a missing column or a value that fails to
    ''' convert never stops the rest of the row from loading. A field whose read fails keeps what it
    ''' held before, except AYearFrom and AYearTo, which return to their declared default. On a new
    ''' object that is the declared default. On a reloaded object it is the earlier row's value. A
    ''' Nothing row therefore changes no field except AYearFrom and AYearTo.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As System.Data.DataRow)
        Try
            ' Val reads the leading number in the text, skips spaces and stops at the first
            ' character it cannot use: "12abc" gives 12, "1 2" gives 12 and "" gives 0. The Double
            ' it returns is then rounded half to even into the Integer field, so "2.5" stores 2.
            PVT_id = Val(NullCheckString(dr("id")))
        Catch Exp As Exception
        End Try
        Try
            ' String columns are stored exactly as NullCheckString returns them. Nothing here
            ' trims the text or checks its length.
            PVT_OrgCode = NullCheckString(dr("OrgCode"))
        Catch Exp As Exception
        End Try
        Try
            PVT_OrgName = NullCheckString(dr("OrgName"))
        Catch Exp As Exception
        End Try
        Try
            PVT_DisplayName = NullCheckString(dr("DisplayName"))
        Catch Exp As Exception
        End Try
        Try
            PVT_Block1 = NullCheckString(dr("Block1"))
        Catch Exp As Exception
        End Try
        Try
            PVT_Build2 = NullCheckString(dr("Build2"))
        Catch Exp As Exception
        End Try
        Try
            PVT_PostOffice3 = NullCheckString(dr("PostOffice3"))
        Catch Exp As Exception
        End Try
        Try
            PVT_SubDivi4 = NullCheckString(dr("SubDivi4"))
        Catch Exp As Exception
        End Try
        Try
            PVT_Town = NullCheckString(dr("Town"))
        Catch Exp As Exception
        End Try
        Try
            PVT_State = NullCheckString(dr("State"))
        Catch Exp As Exception
        End Try
        Try
            PVT_Pincode = NullCheckString(dr("Pincode"))
        Catch Exp As Exception
        End Try
        Try
            PVT_Email = NullCheckString(dr("Email"))
        Catch Exp As Exception
        End Try
        Try
            PVT_OrgType = NullCheckString(dr("OrgType"))
        Catch Exp As Exception
        End Try
        Try
            ' The string is converted to Date using the current culture. A string that does not
            ' parse as a date throws here, the Catch swallows it, and AYearFrom returns to its
            ' declared default.
            PVT_AYearFrom = NullCheckDate(dr("AYearFrom"))
        Catch Exp As Exception
            PVT_AYearFrom = "01/04/1900"
        End Try
        Try
            ' AYearTo uses the same culture-dependent conversion as AYearFrom. A failed parse
            ' returns AYearTo to its declared default.
            PVT_AYearTo = NullCheckDate(dr("AYearTo"))
        Catch Exp As Exception
            PVT_AYearTo = "01/04/1900"
        End Try
        Try
            PVT_PANNo = NullCheckString(dr("PANNo"))
        Catch Exp As Exception
        End Try
        Try
            PVT_PANWard = NullCheckString(dr("PANWard"))
        Catch Exp As Exception
        End Try
        Try
            PVT_TANNo = NullCheckString(dr("TANNo"))
        Catch Exp As Exception
        End Try
        Try
            PVT_TANWard = NullCheckString(dr("TANWard"))
        Catch Exp As Exception
        End Try
        Try
            PVT_Status = NullCheckString(dr("Status"))
        Catch Exp As Exception
        End Try
        Try
            PVT_chkOrgAddChange = NullCheckString(dr("chkOrgAddChange"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespName = NullCheckString(dr("RespName"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespDesignation = NullCheckString(dr("RespDesignation"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespAddress1 = NullCheckString(dr("RespAddress1"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespAddress2 = NullCheckString(dr("RespAddress2"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespAddress3 = NullCheckString(dr("RespAddress3"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespAddress4 = NullCheckString(dr("RespAddress4"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespAddress5 = NullCheckString(dr("RespAddress5"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespState = NullCheckString(dr("RespState"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespPincode = NullCheckString(dr("RespPincode"))
        Catch Exp As Exception
        End Try
        Try
            PVT_chkRespAddChange = NullCheckString(dr("chkRespAddChange"))
        Catch Exp As Exception
        End Try
        Try
            PVT_WhetherTDSAss = NullCheckString(dr("WhetherTDSAss"))
        Catch Exp As Exception
        End Try
        Try
            PVT_AssesseeCode = NullCheckString(dr("AssesseeCode"))
        Catch Exp As Exception
        End Try
        Try
            PVT_UserName = NullCheckString(dr("UserName"))
        Catch Exp As Exception
        End Try
        Try
            PVT_Password = NullCheckString(dr("Password"))
        Catch Exp As Exception
        End Try
        Try
            ' Takes the same Val-then-round path as id. Text such as "3000000000" overflows the
            ' Integer, the Catch swallows the OverflowException, and UserStatus keeps its earlier
            ' value.
            PVT_UserStatus = Val(NullCheckString(dr("UserStatus")))
        Catch Exp As Exception
        End Try
        Try
            PVT_TelePhone = NullCheckString(dr("TelePhone"))
        Catch Exp As Exception
        End Try
        Try
            PVT_FaxNo = NullCheckString(dr("FaxNo"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespTelePhone = NullCheckString(dr("RespTelePhone"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespFaxNo = NullCheckString(dr("RespFaxNo"))
        Catch Exp As Exception
        End Try
        Try
            PVT_RespFatherName = NullCheckString(dr("RespFatherName"))
        Catch Exp As Exception
        End Try
        Try
            ' Val never throws on text, so a value starting with a letter stores 0 instead of
            ' keeping the previous value. Text with a trailing suffix, such as "15x", stores 15.
            PVT_FinancialYear = Val(NullCheckString(dr("FinancialYear")))
        Catch Exp As Exception
        End Try
        Try
            ' Under half-to-even rounding, "0.5" stores 0 and "1.5" stores 2. Empty text stores 0.
            PVT_IsCompDel = Val(NullCheckString(dr("IsCompDel")))
        Catch Exp As Exception
        End Try
        Try
            ' Follows the same path as IsCompDel. Any text Val cannot read as a number sets the
            ' flag to 0 instead of leaving it unchanged.
            PVT_Flag1 = Val(NullCheckString(dr("Flag1")))
        Catch Exp As Exception
        End Try
        Try
            PVT_ResPan = NullCheckString(dr("ResPan"))
        Catch Exp As Exception
        End Try
        Try
            PVT_ITDPassword = NullCheckString(dr("ITDPassword"))
        Catch Exp As Exception
        End Try
        Try
            PVT_BsrDvision = NullCheckString(dr("BsrDvision"))
        Catch Exp As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the field at the current Pvt_Position. Positions run 0 to 46 in the same order as
    ''' the constructor parameters, GetObjName and DataSetToEntity. Any other position matches no
    ''' Case, so the function reaches its end and returns Nothing instead of throwing.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0
                Return PVT_id
            Case 1
                Return PVT_OrgCode
            Case 2
                Return PVT_OrgName
            Case 3
                Return PVT_DisplayName
            Case 4
                Return PVT_Block1
            Case 5
                Return PVT_Build2
            Case 6
                Return PVT_PostOffice3
            Case 7
                Return PVT_SubDivi4
            Case 8
                Return PVT_Town
            Case 9
                Return PVT_State
            Case 10
                Return PVT_Pincode
            Case 11
                Return PVT_Email
            Case 12
                Return PVT_OrgType
            ' Positions 13 and 14 return boxed Dates, matching the Date types both type methods
            ' report for them.
            Case 13
                Return PVT_AYearFrom
            Case 14
                Return PVT_AYearTo
            Case 15
                Return PVT_PANNo
            Case 16
                Return PVT_PANWard
            Case 17
                Return PVT_TANNo
            Case 18
                Return PVT_TANWard
            Case 19
                Return PVT_Status
            Case 20
                Return PVT_chkOrgAddChange
            Case 21
                Return PVT_RespName
            Case 22
                Return PVT_RespDesignation
            Case 23
                Return PVT_RespAddress1
            Case 24
                Return PVT_RespAddress2
            Case 25
                Return PVT_RespAddress3
            Case 26
                Return PVT_RespAddress4
            Case 27
                Return PVT_RespAddress5
            Case 28
                Return PVT_RespState
            Case 29
                Return PVT_RespPincode
            Case 30
                Return PVT_chkRespAddChange
            Case 31
                Return PVT_WhetherTDSAss
            Case 32
                Return PVT_AssesseeCode
            Case 33
                Return PVT_UserName
            Case 34
                Return PVT_Password
            ' Returns UserStatus as its Integer field. Positions 42 and 43 do the same for
            ' IsCompDel and Flag1.
            Case 35
                Return PVT_UserStatus
            Case 36
                Return PVT_TelePhone
            Case 37
                Return PVT_FaxNo
            Case 38
                Return PVT_RespTelePhone
            Case 39
                Return PVT_RespFaxNo
            Case 40
                Return PVT_RespFatherName
            Case 41
                Return PVT_FinancialYear
            Case 42
                Return PVT_IsCompDel
            Case 43
                Return PVT_Flag1
            Case 44
                Return PVT_ResPan
            Case 45
                Return PVT_ITDPassword
            Case 46
                Return PVT_BsrDvision
        End Select
    End Function
    ''' <summary>
    ''' Gives the column name at Pvt_Position. Each name is spelled exactly as the DataRow key
    ''' DataSetToEntity uses, and each one, upper-cased, is a key Value accepts. A caller can
    ''' therefore walk positions 0 to 46 and get a consistent name, value and type for each column.
    ''' Out-of-range positions return Nothing.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "id"
            Case 1
                Return "OrgCode"
            Case 2
                Return "OrgName"
            Case 3
                Return "DisplayName"
            Case 4
                Return "Block1"
            Case 5
                Return "Build2"
            Case 6
                Return "PostOffice3"
            Case 7
                Return "SubDivi4"
            Case 8
                Return "Town"
            Case 9
                Return "State"
            Case 10
                Return "Pincode"
            Case 11
                Return "Email"
            Case 12
                Return "OrgType"
            Case 13
                Return "AYearFrom"
            Case 14
                Return "AYearTo"
            Case 15
                Return "PANNo"
            Case 16
                Return "PANWard"
            Case 17
                Return "TANNo"
            Case 18
                Return "TANWard"
            Case 19
                Return "Status"
            Case 20
                Return "chkOrgAddChange"
            Case 21
                Return "RespName"
            Case 22
                Return "RespDesignation"
            Case 23
                Return "RespAddress1"
            Case 24
                Return "RespAddress2"
            Case 25
                Return "RespAddress3"
            Case 26
                Return "RespAddress4"
            Case 27
                Return "RespAddress5"
            Case 28
                Return "RespState"
            Case 29
                Return "RespPincode"
            Case 30
                Return "chkRespAddChange"
            Case 31
                Return "WhetherTDSAss"
            Case 32
                Return "AssesseeCode"
            Case 33
                Return "UserName"
            Case 34
                Return "Password"
            Case 35
                Return "UserStatus"
            Case 36
                Return "TelePhone"
            Case 37
                Return "FaxNo"
            Case 38
                Return "RespTelePhone"
            Case 39
                Return "RespFaxNo"
            Case 40
                Return "RespFatherName"
            Case 41
                Return "FinancialYear"
            Case 42
                Return "IsCompDel"
            Case 43
                Return "Flag1"
            Case 44
                Return "ResPan"
            Case 45
                Return "ITDPassword"
            Case 46
                Return "BsrDvision"
        End Select
    End Function
    ''' <summary>
    ''' Reports 47, which matches the count passed to the base constructor and the positions 0 to 46
    ''' in every Case list. The value is a constant, so it does not follow changes to those lists by
    ''' itself.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 47
        Catch Exp As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Maps each position to the OleDb type for that column: Integer at 0, 35, 41, 42 and 43, Date
    ''' at 13 and 14, and VarChar everywhere else. An out-of-range position matches no Case and
    ''' returns the enum's zero value, OleDbType.Empty, rather than throwing.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return System.Data.OleDb.OleDbType.Integer
            Case 1
                Return System.Data.OleDb.OleDbType.VarChar
            Case 2
                Return System.Data.OleDb.OleDbType.VarChar
            Case 3
                Return System.Data.OleDb.OleDbType.VarChar
            Case 4
                Return System.Data.OleDb.OleDbType.VarChar
            Case 5
                Return System.Data.OleDb.OleDbType.VarChar
            Case 6
                Return System.Data.OleDb.OleDbType.VarChar
            Case 7
                Return System.Data.OleDb.OleDbType.VarChar
            Case 8
                Return System.Data.OleDb.OleDbType.VarChar
            Case 9
                Return System.Data.OleDb.OleDbType.VarChar
            Case 10
                Return System.Data.OleDb.OleDbType.VarChar
            Case 11
                Return System.Data.OleDb.OleDbType.VarChar
            Case 12
                Return System.Data.OleDb.OleDbType.VarChar
            Case 13
                Return System.Data.OleDb.OleDbType.Date
            Case 14
                Return System.Data.OleDb.OleDbType.Date
            Case 15
                Return System.Data.OleDb.OleDbType.VarChar
            Case 16
                Return System.Data.OleDb.OleDbType.VarChar
            Case 17
                Return System.Data.OleDb.OleDbType.VarChar
            Case 18
                Return System.Data.OleDb.OleDbType.VarChar
            Case 19
                Return System.Data.OleDb.OleDbType.VarChar
            Case 20
                Return System.Data.OleDb.OleDbType.VarChar
            Case 21
                Return System.Data.OleDb.OleDbType.VarChar
            Case 22
                Return System.Data.OleDb.OleDbType.VarChar
            Case 23
                Return System.Data.OleDb.OleDbType.VarChar
            Case 24
                Return System.Data.OleDb.OleDbType.VarChar
            Case 25
                Return System.Data.OleDb.OleDbType.VarChar
            Case 26
                Return System.Data.OleDb.OleDbType.VarChar
            Case 27
                Return System.Data.OleDb.OleDbType.VarChar
            Case 28
                Return System.Data.OleDb.OleDbType.VarChar
            Case 29
                Return System.Data.OleDb.OleDbType.VarChar
            Case 30
                Return System.Data.OleDb.OleDbType.VarChar
            Case 31
                Return System.Data.OleDb.OleDbType.VarChar
            Case 32
                Return System.Data.OleDb.OleDbType.VarChar
            Case 33
                Return System.Data.OleDb.OleDbType.VarChar
            Case 34
                Return System.Data.OleDb.OleDbType.VarChar
            ' Reports Integer here because the backing field is Integer, even though the
            ' UserStatus property is Double.
            Case 35
                Return System.Data.OleDb.OleDbType.Integer
            Case 36
                Return System.Data.OleDb.OleDbType.VarChar
            Case 37
                Return System.Data.OleDb.OleDbType.VarChar
            Case 38
                Return System.Data.OleDb.OleDbType.VarChar
            Case 39
                Return System.Data.OleDb.OleDbType.VarChar
            Case 40
                Return System.Data.OleDb.OleDbType.VarChar
            Case 41
                Return System.Data.OleDb.OleDbType.Integer
            Case 42
                Return System.Data.OleDb.OleDbType.Integer
            Case 43
                Return System.Data.OleDb.OleDbType.Integer
            Case 44
                Return System.Data.OleDb.OleDbType.VarChar
            Case 45
                Return System.Data.OleDb.OleDbType.VarChar
            Case 46
                Return System.Data.OleDb.OleDbType.VarChar
        End Select
    End Function
    ''' <summary>
    ''' Follows the same layout as CurrObjOleDataType, with Int32 in place of Integer: Int32 at 0,
    ''' 35, 41, 42 and 43, Date at 13 and 14, and VarChar elsewhere. The two methods must change
    ''' together so a column has matching types on either provider. An out-of-range position returns
    ''' the MySqlDbType enum's zero value.
    ''' </summary>
    Public Overrides Function CurrObjMySQLDataType() As MySql.Data.MySqlClient.MySqlDbType
        Select Case Pvt_Position
            Case 0
                Return MySql.Data.MySqlClient.MySqlDbType.Int32
            Case 1
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 2
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 3
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 4
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 5
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 6
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 7
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 8
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 9
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 10
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 11
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 12
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            ' Like the OleDb mapping, AYearFrom at position 13 and AYearTo at 14 are sent as Date.
            ' That matches the Date fields CurrObjVal returns for these positions.
            Case 13
                Return MySql.Data.MySqlClient.MySqlDbType.Date
            Case 14
                Return MySql.Data.MySqlClient.MySqlDbType.Date
            Case 15
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 16
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 17
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 18
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 19
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 20
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 21
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 22
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 23
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 24
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 25
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 26
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 27
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 28
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 29
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 30
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 31
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 32
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 33
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 34
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 35
                Return MySql.Data.MySqlClient.MySqlDbType.Int32
            Case 36
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 37
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 38
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 39
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 40
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 41
                Return MySql.Data.MySqlClient.MySqlDbType.Int32
            Case 42
                Return MySql.Data.MySqlClient.MySqlDbType.Int32
            Case 43
                Return MySql.Data.MySqlClient.MySqlDbType.Int32
            Case 44
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 45
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
            Case 46
                Return MySql.Data.MySqlClient.MySqlDbType.VarChar
        End Select
    End Function
End Class
