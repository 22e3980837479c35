' Holds one employee record of 26 values and exposes them two ways: as named properties, and as an
' ordered list indexed by the inherited Pvt_Position. Positions 0 to 25 follow the same order in
' the parameterised constructor, CurrObjVal, GetObjName, CurrObjOleDataType and
' CurrObjMySQLDataType, so each position maps to one value, one name and one provider type.
' DataSetToEntity fills the fields from a DataRow by column name, and Value reads one back by
' case-insensitive name. Adding, removing or reordering a field means changing all of those lists,
' FieldCount and the 26 passed to MyBase.New together.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Serializable lets instances be serialised whole; every field is an Integer, String or Date, so
''' no member blocks serialisation.
''' </summary>
<Serializable()> _
Public Class mstEmployee
    Inherits Entity_BaseClass

    ''' <summary>
    ''' Default constructor: leaves every string empty, both numbers at zero and all three dates at
    ''' one fixed default, so no field starts as Nothing.
    ''' </summary>
    Sub New()
        ' 26 is the number of positions, 0 to 25, used by the per-position methods below, and
        ' equals FieldCount.
        MyBase.New(26)
        PVT_SerialNo = 0
        PVT_strEmpName = ""
        PVT_strPAN = ""
        ' The string is converted implicitly to the Date field using the current culture's date
        ' format, so which day and month result depends on that setting; the same default is used
        ' for dtpDOJ and dtpDOL.
        PVT_dtpDOB = "01/04/1900"
        PVT_strSex = ""
        PVT_dtpDOJ = "01/04/1900"
        PVT_dtpDOL = "01/04/1900"
        PVT_Desig = ""
        PVT_Block = ""
        PVT_Building = ""
        PVT_PostOffice = ""
        PVT_SubDiv = ""
        PVT_City = ""
        PVT_State = ""
        PVT_Pin = ""
        PVT_BankName = ""
        PVT_MICRCode = ""
        PVT_AdressOfBank = ""
        PVT_TypeOfAccount = ""
        PVT_AccountNo = ""
        PVT_EmpFatherName = ""
        PVT_PanWardNo = ""
        PVT_ChkEmpDirector = ""
        PVT_EmpDisplayName = ""
        PVT_SeniorCitiz = ""
        PVT_DisplaySerialNo = 0
    End Sub

    ''' <summary>
    ''' Parameters come in exactly the position order 0 to 25. The three date parameters are strings
    ''' converted to Date on assignment, so a string that cannot be read as a date throws
    ''' InvalidCastException here and no object is created.
    ''' </summary>
    Sub New(ByVal PMT_SerialNo As Integer, _
            ByVal PMT_strEmpName As System.String, _
            ByVal PMT_strPAN As System.String, _
            ByVal PMT_dtpDOB As System.String, _
            ByVal PMT_strSex As System.String, _
            ByVal PMT_dtpDOJ As System.String, _
            ByVal PMT_dtpDOL As System.String, _
            ByVal PMT_Desig As System.String, _
            ByVal PMT_Block As System.String, _
            ByVal PMT_Building As System.String, _
            ByVal PMT_PostOffice As System.String, _
            ByVal PMT_SubDiv As System.String, _
            ByVal PMT_City As System.String, _
            ByVal PMT_State As System.String, _
            ByVal PMT_Pin As System.String, _
            ByVal PMT_BankName As System.String, _
            ByVal PMT_MICRCode As System.String, _
            ByVal PMT_AdressOfBank As System.String, _
            ByVal PMT_TypeOfAccount As System.String, _
            ByVal PMT_AccountNo As System.String, _
            ByVal PMT_EmpFatherName As System.String, _
            ByVal PMT_PanWardNo As System.String, _
            ByVal PMT_ChkEmpDirector As System.String, _
            ByVal PMT_EmpDisplayName As System.String, _
            ByVal PMT_SeniorCitiz As System.String, _
            ByVal PMT_DisplaySerialNo As Integer)
        ' Passes the same field count as the default constructor; both constructors must agree
        ' with FieldCount.
        MyBase.New(26)
        PVT_SerialNo = PMT_SerialNo
        PVT_strEmpName = PMT_strEmpName
        PVT_strPAN = PMT_strPAN
        ' Implicit String to Date conversion, culture dependent; dtpDOJ and dtpDOL below are
        ' converted the same way.
        PVT_dtpDOB = PMT_dtpDOB
        PVT_strSex = PMT_strSex
        PVT_dtpDOJ = PMT_dtpDOJ
        PVT_dtpDOL = PMT_dtpDOL
        PVT_Desig = PMT_Desig
        PVT_Block = PMT_Block
        PVT_Building = PMT_Building
        PVT_PostOffice = PMT_PostOffice
        PVT_SubDiv = PMT_SubDiv
        PVT_City = PMT_City
        PVT_State = PMT_State
        PVT_Pin = PMT_Pin
        PVT_BankName = PMT_BankName
        PVT_MICRCode = PMT_MICRCode
        PVT_AdressOfBank = PMT_AdressOfBank
        PVT_TypeOfAccount = PMT_TypeOfAccount
        PVT_AccountNo = PMT_AccountNo
        PVT_EmpFatherName = PMT_EmpFatherName
        PVT_PanWardNo = PMT_PanWardNo
        PVT_ChkEmpDirector = PMT_ChkEmpDirector
        PVT_EmpDisplayName = PMT_EmpDisplayName
        PVT_SeniorCitiz = PMT_SeniorCitiz
        PVT_DisplaySerialNo = PMT_DisplaySerialNo
    End Sub

    ''' <summary>
    ''' Position 0. Held as a 32-bit Integer here, but both provider type methods report it as a
    ''' 64-bit integer.
    ''' </summary>
    Private PVT_SerialNo As Integer
    Public Property SerialNo() As Integer
        Get
            Return PVT_SerialNo
        End Get
        Set(ByVal value As Integer)
            PVT_SerialNo = value
        End Set
    End Property
    Private PVT_strEmpName As String
    Public Property strEmpName() As String
        Get
            Return PVT_strEmpName
        End Get
        Set(ByVal value As String)
            PVT_strEmpName = value
        End Set
    End Property
    Private PVT_strPAN As String
    Public Property strPAN() As String
        Get
            Return PVT_strPAN
        End Get
        Set(ByVal value As String)
            PVT_strPAN = value
        End Set
    End Property
    ''' <summary>
    ''' Position 3, a Date. The OleDb type method reports it as Date, while the MySQL one reports a
    ''' 32-bit integer.
    ''' </summary>
    Private PVT_dtpDOB As Date
    Public Property dtpDOB() As Date
        Get
            Return PVT_dtpDOB
        End Get
        Set(ByVal value As Date)
            PVT_dtpDOB = value
        End Set
    End Property
    Private PVT_strSex As String
    Public Property strSex() As String
        Get
            Return PVT_strSex
        End Get
        Set(ByVal value As String)
            PVT_strSex = value
        End Set
    End Property
    ''' <summary>
    ''' Position 5, stored and reported like dtpDOB.
    ''' </summary>
    Private PVT_dtpDOJ As Date
    Public Property dtpDOJ() As Date
        Get
            Return PVT_dtpDOJ
        End Get
        Set(ByVal value As Date)
            PVT_dtpDOJ = value
        End Set
    End Property
    ''' <summary>
    ''' Position 6, stored and reported like dtpDOB.
    ''' </summary>
    Private PVT_dtpDOL As Date
    Public Property dtpDOL() As Date
        Get
            Return PVT_dtpDOL
        End Get
        Set(ByVal value As Date)
            PVT_dtpDOL = value
        End Set
    End Property
    Private PVT_Desig As String
    Public Property Desig() As String
        Get
            Return PVT_Desig
        End Get
        Set(ByVal value As String)
            PVT_Desig = value
        End Set
    End Property
    Private PVT_Block As String
    Public Property Block() As String
        Get
            Return PVT_Block
        End Get
        Set(ByVal value As String)
            PVT_Block = value
        End Set
    End Property
    Private PVT_Building As String
    Public Property Building() As String
        Get
            Return PVT_Building
        End Get
        Set(ByVal value As String)
            PVT_Building = value
        End Set
    End Property
    Private PVT_PostOffice As String
    Public Property PostOffice() As String
        Get
            Return PVT_PostOffice
        End Get
        Set(ByVal value As String)
            PVT_PostOffice = value
        End Set
    End Property
    Private PVT_SubDiv As String
    Public Property SubDiv() As String
        Get
            Return PVT_SubDiv
        End Get
        Set(ByVal value As String)
            PVT_SubDiv = value
        End Set
    End Property
    Private PVT_City As String
    Public Property City() As String
        Get
            Return PVT_City
        End Get
        Set(ByVal value As String)
            PVT_City = value
        End Set
    End Property
    Private PVT_State As String
    Public Property State() As String
        Get
            Return PVT_State
        End Get
        Set(ByVal value As String)
            PVT_State = value
        End Set
    End Property
    Private PVT_Pin As String
    Public Property Pin() As String
        Get
            Return PVT_Pin
        End Get
        Set(ByVal value As String)
            PVT_Pin = value
        End Set
    End Property
    Private PVT_BankName As String
    Public Property BankName() As String
        Get
            Return PVT_BankName
        End Get
        Set(ByVal value As String)
            PVT_BankName = value
        End Set
    End Property
    Private PVT_MICRCode As String
    Public Property MICRCode() As String
        Get
            Return PVT_MICRCode
        End Get
        Set(ByVal value As String)
            PVT_MICRCode = value
        End Set
    End Property
    Private PVT_AdressOfBank As String
    Public Property AdressOfBank() As String
        Get
            Return PVT_AdressOfBank
        End Get
        Set(ByVal value As String)
            PVT_AdressOfBank = value
        End Set
    End Property
    Private PVT_TypeOfAccount As String
    Public Property TypeOfAccount() As String
        Get
            Return PVT_TypeOfAccount
        End Get
        Set(ByVal value As String)
            PVT_TypeOfAccount = value
        End Set
    End Property
    Private PVT_AccountNo As String
    Public Property AccountNo() As String
        Get
            Return PVT_AccountNo
        End Get
        Set(ByVal value As String)
            PVT_AccountNo = value
        End Set
    End Property
    Private PVT_EmpFatherName As String
    Public Property EmpFatherName() As String
        Get
            Return PVT_EmpFatherName
        End Get
        Set(ByVal value As String)
            PVT_EmpFatherName = value
        End Set
    End Property
    Private PVT_PanWardNo As String
    Public Property PanWardNo() As String
        Get
            Return PVT_PanWardNo
        End Get
        Set(ByVal value As String)
            PVT_PanWardNo = value
        End Set
    End Property
    ''' <summary>
    ''' Position 22, kept as free text; no value is checked or enforced anywhere in this class.
    ''' </summary>
    Private PVT_ChkEmpDirector As String
    Public Property ChkEmpDirector() As String
        Get
            Return PVT_ChkEmpDirector
        End Get
        Set(ByVal value As String)
            PVT_ChkEmpDirector = value
        End Set
    End Property
    Private PVT_EmpDisplayName As String
    Public Property EmpDisplayName() As String
        Get
            Return PVT_EmpDisplayName
        End Get
        Set(ByVal value As String)
            PVT_EmpDisplayName = value
        End Set
    End Property
    ''' <summary>
    ''' Position 24, text like ChkEmpDirector, with no set of allowed values checked here.
    ''' </summary>
    Private PVT_SeniorCitiz As String
    Public Property SeniorCitiz() As String
        Get
            Return PVT_SeniorCitiz
        End Get
        Set(ByVal value As String)
            PVT_SeniorCitiz = value
        End Set
    End Property
    ''' <summary>
    ''' Position 25, the last position. It is an Integer like SerialNo, and both type methods report
    ''' it as a 64-bit integer.
    ''' </summary>
    Private PVT_DisplaySerialNo As Integer
    Public Property DisplaySerialNo() As Integer
        Get
            Return PVT_DisplaySerialNo
        End Get
        Set(ByVal value As Integer)
            PVT_DisplaySerialNo = value
        End Set
    End Property


    '----------------------------------------------------
    '                  Value Procedure
    '----------------------------------------------------
    Function Value(ByVal FieldName As String)
        ' Upper-casing makes the lookup case-insensitive, so "strpan", "StrPAN" and "STRPAN" all
        ' return PVT_strPAN. Each label is the upper-case form of the name GetObjName gives for
        ' the same field, so a name from GetObjName can be passed straight back here. A Nothing
        ' FieldName throws NullReferenceException at ToUpper.
        Select Case FieldName.ToUpper
            Case "SERIALNO" : Value = PVT_SerialNo
            Case "STREMPNAME" : Value = PVT_strEmpName
            Case "STRPAN" : Value = PVT_strPAN
            Case "DTPDOB" : Value = PVT_dtpDOB
            Case "STRSEX" : Value = PVT_strSex
            Case "DTPDOJ" : Value = PVT_dtpDOJ
            Case "DTPDOL" : Value = PVT_dtpDOL
            Case "DESIG" : Value = PVT_Desig
            Case "BLOCK" : Value = PVT_Block
            Case "BUILDING" : Value = PVT_Building
            Case "POSTOFFICE" : Value = PVT_PostOffice
            Case "SUBDIV" : Value = PVT_SubDiv
            Case "CITY" : Value = PVT_City
            Case "STATE" : Value = PVT_State
            Case "PIN" : Value = PVT_Pin
            Case "BANKNAME" : Value = PVT_BankName
            Case "MICRCODE" : Value = PVT_MICRCode
            Case "ADRESSOFBANK" : Value = PVT_AdressOfBank
            Case "TYPEOFACCOUNT" : Value = PVT_TypeOfAccount
            Case "ACCOUNTNO" : Value = PVT_AccountNo
            Case "EMPFATHERNAME" : Value = PVT_EmpFatherName
            Case "PANWARDNO" : Value = PVT_PanWardNo
            Case "CHKEMPDIRECTOR" : Value = PVT_ChkEmpDirector
            Case "EMPDISPLAYNAME" : Value = PVT_EmpDisplayName
            Case "SENIORCITIZ" : Value = PVT_SeniorCitiz
            Case "DISPLAYSERIALNO" : Value = PVT_DisplaySerialNo
            ' An unknown name gives an empty string rather than Nothing or an error, so callers
            ' cannot tell it from a field whose stored value is empty.
            Case Else : Value = ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the value at the inherited Pvt_Position; the Case order here must match GetObjName
    ''' and both type methods, or a value would be paired with another field's name or type.
    ''' </summary>
    Public Overrides Function CurrObjVal()
        ' Example: with Pvt_Position = 3 the result is the Date in PVT_dtpDOB, and GetObjName
        ' gives "dtpDOB" for the same position.
        Select Case Pvt_Position
            Case 0 : CurrObjVal = PVT_SerialNo
            Case 1 : CurrObjVal = PVT_strEmpName
            Case 2 : CurrObjVal = PVT_strPAN
            Case 3 : CurrObjVal = PVT_dtpDOB
            Case 4 : CurrObjVal = PVT_strSex
            Case 5 : CurrObjVal = PVT_dtpDOJ
            Case 6 : CurrObjVal = PVT_dtpDOL
            Case 7 : CurrObjVal = PVT_Desig
            Case 8 : CurrObjVal = PVT_Block
            Case 9 : CurrObjVal = PVT_Building
            Case 10 : CurrObjVal = PVT_PostOffice
            Case 11 : CurrObjVal = PVT_SubDiv
            Case 12 : CurrObjVal = PVT_City
            Case 13 : CurrObjVal = PVT_State
            Case 14 : CurrObjVal = PVT_Pin
            Case 15 : CurrObjVal = PVT_BankName
            Case 16 : CurrObjVal = PVT_MICRCode
            Case 17 : CurrObjVal = PVT_AdressOfBank
            Case 18 : CurrObjVal = PVT_TypeOfAccount
            Case 19 : CurrObjVal = PVT_AccountNo
            Case 20 : CurrObjVal = PVT_EmpFatherName
            Case 21 : CurrObjVal = PVT_PanWardNo
            Case 22 : CurrObjVal = PVT_ChkEmpDirector
            Case 23 : CurrObjVal = PVT_EmpDisplayName
            Case 24 : CurrObjVal = PVT_SeniorCitiz
            Case 25 : CurrObjVal = PVT_DisplaySerialNo
            ' Any position outside 0 to 25, including negative ones, yields an empty string.
            Case Else : CurrObjVal = ""
        End Select
    End Function

    ''' <summary>
    ''' Gives the field name for the current position, spelled exactly as the property and as the
    ''' DataRow column read in DataSetToEntity, including "AdressOfBank".
    ''' </summary>
    Public Overrides Function GetObjName()
        Select Case Pvt_Position
            Case 0 : GetObjName = "SerialNo"
            Case 1 : GetObjName = "strEmpName"
            Case 2 : GetObjName = "strPAN"
            Case 3 : GetObjName = "dtpDOB"
            Case 4 : GetObjName = "strSex"
            Case 5 : GetObjName = "dtpDOJ"
            Case 6 : GetObjName = "dtpDOL"
            Case 7 : GetObjName = "Desig"
            Case 8 : GetObjName = "Block"
            Case 9 : GetObjName = "Building"
            Case 10 : GetObjName = "PostOffice"
            Case 11 : GetObjName = "SubDiv"
            Case 12 : GetObjName = "City"
            Case 13 : GetObjName = "State"
            Case 14 : GetObjName = "Pin"
            Case 15 : GetObjName = "BankName"
            Case 16 : GetObjName = "MICRCode"
            Case 17 : GetObjName = "AdressOfBank"
            Case 18 : GetObjName = "TypeOfAccount"
            Case 19 : GetObjName = "AccountNo"
            Case 20 : GetObjName = "EmpFatherName"
            Case 21 : GetObjName = "PanWardNo"
            Case 22 : GetObjName = "ChkEmpDirector"
            Case 23 : GetObjName = "EmpDisplayName"
            Case 24 : GetObjName = "SeniorCitiz"
            Case 25 : GetObjName = "DisplaySerialNo"
            ' Out-of-range positions give an empty name, matching CurrObjVal's empty value for the
            ' same positions.
            Case Else : GetObjName = ""
        End Select
    End Function

    '-------------------------------------------------------------------------
    ' Field count
    '-------------------------------------------------------------------------
    Public Function FieldCount() As Integer
        ' Fixed count that must equal the 26 cases in each per-position method and the value
        ' passed to MyBase.New.
        Try
            FieldCount = 26
        Catch ex As System.Exception
            FieldCount = 0
        End Try
    End Function

    '-------------------------------------------------------------------------
    ' Read object Field value from dataset (Fetched from SQL)
    '-------------------------------------------------------------------------
    Public Sub DataSetToEntity(ByVal dr As System.Data.DataRow)
        ' Each field is read in its own Try block, so a missing column, which makes DataRow.Item
        ' throw, or a failed conversion leaves only that field at its earlier value and the
        ' remaining fields are still read.
        Try
            ' Val reads the leading numeric part of the string, so "" gives 0 and "12abc" gives
            ' 12. The Double is then rounded to Integer with banker's rounding, so "3.5" becomes 4
            ' and "2.5" becomes 2. A number beyond the Integer range throws OverflowException,
            ' which the Catch absorbs and the old value stays.
            PVT_SerialNo = Val(mdl_Functions.NullCheckString(dr.Item("SerialNo")))
        Catch ex As Exception
        End Try
        Try
            PVT_strEmpName = mdl_Functions.NullCheckString(dr.Item("strEmpName"))
        Catch ex As Exception
        End Try
        Try
            PVT_strPAN = mdl_Functions.NullCheckString(dr.Item("strPAN"))
        Catch ex As Exception
        End Try
        Try
            ' The length of the column's string form picks the path. An 8-character value goes
            ' through GetNumberDate first; any other value, including a DBNull whose string form
            ' is empty, goes straight to NullCheckString. The same split is repeated for dtpDOJ
            ' and dtpDOL.
            If dr.Item("dtpDOB").ToString.Length = 8 Then
                ' The result is converted to the Date field on assignment; if that conversion
                ' throws, the Catch leaves PVT_dtpDOB unchanged.
                PVT_dtpDOB = mdl_Functions.NullCheckString(GetNumberDate(dr.Item("dtpDOB")))
            Else
                ' Non-8-character values are assigned as they come back from NullCheckString and
                ' converted to Date implicitly, using the current culture.
                PVT_dtpDOB = mdl_Functions.NullCheckString(dr.Item("dtpDOB"))
            End If
        Catch ex As Exception
        End Try
        Try
            PVT_strSex = mdl_Functions.NullCheckString(dr.Item("strSex"))
        Catch ex As Exception
        End Try
        Try
            ' Same 8-character rule as dtpDOB, applied to the date of position 5.
            If dr.Item("dtpDOJ").ToString.Length = 8 Then
                PVT_dtpDOJ = mdl_Functions.NullCheckString(GetNumberDate(dr.Item("dtpDOJ")))
            Else
                PVT_dtpDOJ = mdl_Functions.NullCheckString(dr.Item("dtpDOJ"))
            End If
        Catch ex As Exception
        End Try
        Try
            ' Same 8-character rule as dtpDOB, applied to the date of position 6.
            If dr.Item("dtpDOL").ToString.Length = 8 Then
                PVT_dtpDOL = mdl_Functions.NullCheckString(GetNumberDate(dr.Item("dtpDOL")))
            Else
                PVT_dtpDOL = mdl_Functions.NullCheckString(dr.Item("dtpDOL"))
            End If
        Catch ex As Exception
        End Try
        Try
            ' Plain string columns from here to SeniorCitiz are copied through NullCheckString
            ' with no further conversion.
            PVT_Desig = mdl_Functions.NullCheckString(dr.Item("Desig"))
        Catch ex As Exception
        End Try
        Try
            PVT_Block = mdl_Functions.NullCheckString(dr.Item("Block"))
        Catch ex As Exception
        End Try
        Try
            PVT_Building = mdl_Functions.NullCheckString(dr.Item("Building"))
        Catch ex As Exception
        End Try
        Try
            PVT_PostOffice = mdl_Functions.NullCheckString(dr.Item("PostOffice"))
        Catch ex As Exception
        End Try
        Try
            PVT_SubDiv = mdl_Functions.NullCheckString(dr.Item("SubDiv"))
        Catch ex As Exception
        End Try
        Try
            PVT_City = mdl_Functions.NullCheckString(dr.Item("City"))
        Catch ex As Exception
        End Try
        Try
            PVT_State = mdl_Functions.NullCheckString(dr.Item("State"))
        Catch ex As Exception
        End Try
        Try
            PVT_Pin = mdl_Functions.NullCheckString(dr.Item("Pin"))
        Catch ex As Exception
        End Try
        Try
            PVT_BankName = mdl_Functions.NullCheckString(dr.Item("BankName"))
        Catch ex As Exception
        End Try
        Try
            PVT_MICRCode = mdl_Functions.NullCheckString(dr.Item("MICRCode"))
        Catch ex As Exception
        End Try
        Try
            PVT_AdressOfBank = mdl_Functions.NullCheckString(dr.Item("AdressOfBank"))
        Catch ex As Exception
        End Try
        Try
            PVT_TypeOfAccount = mdl_Functions.NullCheckString(dr.Item("TypeOfAccount"))
        Catch ex As Exception
        End Try
        Try
            PVT_AccountNo = mdl_Functions.NullCheckString(dr.Item("AccountNo"))
        Catch ex As Exception
        End Try
        Try
            PVT_EmpFatherName = mdl_Functions.NullCheckString(dr.Item("EmpFatherName"))
        Catch ex As Exception
        End Try
        Try
            PVT_PanWardNo = mdl_Functions.NullCheckString(dr.Item("PanWardNo"))
        Catch ex As Exception
        End Try
        Try
            PVT_ChkEmpDirector = mdl_Functions.NullCheckString(dr.Item("ChkEmpDirector"))
        Catch ex As Exception
        End Try
        Try
            PVT_EmpDisplayName = mdl_Functions.NullCheckString(dr.Item("EmpDisplayName"))
        Catch ex As Exception
        End Try
        Try
            PVT_SeniorCitiz = mdl_Functions.NullCheckString(dr.Item("SeniorCitiz"))
        Catch ex As Exception
        End Try
        Try
            ' Converted with Val in the same way as SerialNo, with the same rounding and overflow
            ' handling.
            PVT_DisplaySerialNo = Val(mdl_Functions.NullCheckString(dr.Item("DisplaySerialNo")))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Provider type for the current position when OleDb is used; the positions line up with
    ''' CurrObjVal, so position 3 pairs the PVT_dtpDOB value with OleDbType.Date.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDbType
        ' No Case Else, so a position outside 0 to 25 returns the enum's default zero value
        ' instead of a real column type.
        Select Case Pvt_Position
            Case 0 : CurrObjOleDataType = OleDbType.BigInt
            Case 1 : CurrObjOleDataType = OleDbType.VarChar
            Case 2 : CurrObjOleDataType = OleDbType.VarChar
            Case 3 : CurrObjOleDataType = OleDbType.Date
            Case 4 : CurrObjOleDataType = OleDbType.VarChar
            Case 5 : CurrObjOleDataType = OleDbType.Date
            Case 6 : CurrObjOleDataType = OleDbType.Date
            Case 7 : CurrObjOleDataType = OleDbType.VarChar
            Case 8 : CurrObjOleDataType = OleDbType.VarChar
            Case 9 : CurrObjOleDataType = OleDbType.VarChar
            Case 10 : CurrObjOleDataType = OleDbType.VarChar
            Case 11 : CurrObjOleDataType = OleDbType.VarChar
            Case 12 : CurrObjOleDataType = OleDbType.VarChar
            Case 13 : CurrObjOleDataType = OleDbType.VarChar
            Case 14 : CurrObjOleDataType = OleDbType.VarChar
            Case 15 : CurrObjOleDataType = OleDbType.VarChar
            Case 16 : CurrObjOleDataType = OleDbType.VarChar
            Case 17 : CurrObjOleDataType = OleDbType.VarChar
            Case 18 : CurrObjOleDataType = OleDbType.VarChar
            Case 19 : CurrObjOleDataType = OleDbType.VarChar
            Case 20 : CurrObjOleDataType = OleDbType.VarChar
            Case 21 : CurrObjOleDataType = OleDbType.VarChar
            Case 22 : CurrObjOleDataType = OleDbType.VarChar
            Case 23 : CurrObjOleDataType = OleDbType.VarChar
            Case 24 : CurrObjOleDataType = OleDbType.VarChar
            ' Position 25 mirrors position 0: both Integer fields are described as BigInt.
            Case 25 : CurrObjOleDataType = OleDbType.BigInt
        End Select
    End Function

    ''' <summary>
    ''' Provider type for the current position when MySQL is used. It differs from the OleDb mapping
    ''' only at the three date positions.
    ''' </summary>
    Public Overrides Function CurrObjMySQLDataType() As MySql.Data.MySqlClient.MySqlDbType
        Select Case Pvt_Position
            Case 0 : CurrObjMySQLDataType = MySqlDbType.Int64
            Case 1 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 2 : CurrObjMySQLDataType = MySqlDbType.VarChar
            ' Dates at positions 3, 5 and 6 are described as 32-bit integers here rather than as
            ' dates. Any change to this mapping must agree with how DataSetToEntity reads
            ' 8-character date values back through GetNumberDate.
            Case 3 : CurrObjMySQLDataType = MySqlDbType.Int32
            Case 4 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 5 : CurrObjMySQLDataType = MySqlDbType.Int32
            Case 6 : CurrObjMySQLDataType = MySqlDbType.Int32
            Case 7 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 8 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 9 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 10 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 11 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 12 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 13 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 14 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 15 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 16 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 17 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 18 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 19 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 20 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 21 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 22 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 23 : CurrObjMySQLDataType = MySqlDbType.VarChar
            Case 24 : CurrObjMySQLDataType = MySqlDbType.VarChar
            ' As with the OleDb method there is no Case Else, so positions outside 0 to 25 return
            ' the enum's default value.
            Case 25 : CurrObjMySQLDataType = MySqlDbType.Int64
        End Select
    End Function

End Class
