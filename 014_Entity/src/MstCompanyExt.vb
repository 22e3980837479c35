' Holds nineteen string fields of a company-master record and offers them in three ways: typed
' properties, a case-insensitive lookup by column name, and a walk by position through the base
' class's Pvt_Position cursor. On that walk, CurrObjVal, GetObjName and CurrObjOleDataType must
' use the same index order, 0 through 18. DataSetToEntity fills the fields from a DataRow one
' column at a time. Every field starts as an empty string, so a field that is never set reads back
' as "" rather than Nothing.
Imports System.Data.OleDb

''' <summary>
''' Marked Serializable, so all nineteen private string fields below are carried when an instance is
''' serialized; a new field added here is carried too unless it is excluded.
''' </summary>
<Serializable()> Public Class MstCompanyExt
    Inherits Entity_BaseClass

    ''' <summary>
    ''' Passes 19 to the base constructor, the same count FieldCount returns and the number of
    ''' position cases in CurrObjVal and GetObjName; all nineteen fields keep their "" initializers.
    ''' </summary>
    Public Sub New()
        MyBase.New(19)
    End Sub
    ''' <summary>
    ''' Arguments are taken strictly by position, and the last four come in the order RespCountry,
    ''' RespCountryCode, DeductorCountry, DeductorCountryCode, which is not the order positions 15
    ''' to 18 use in CurrObjVal; swapping two adjacent strings here compiles silently. A Nothing
    ''' argument is stored as Nothing, replacing the "" default.
    ''' </summary>
    Public Sub New(ByVal PMT_OrgCode As String, ByVal PMT_MinistryCode As String, ByVal PMT_PAOCode As String, ByVal PMT_DDOCode As String, ByVal PMT_PAORegiNo As String, ByVal PMT_DDORegiNo As String, ByVal PMT_Other1 As String, ByVal PMT_Other2 As String, ByVal PMT_Other3 As String, ByVal PMT_STD As String, ByVal PMT_RespSTD As String, ByVal PMT_AINNO As String, ByVal PMT_GSTN As String, ByVal PMT_IsBankFinance As String, ByVal PMT_Banking As String, ByVal PMT_RespCountry As String, ByVal PMT_RespCountryCode As String, ByVal PMT_DeductorCountry As String, ByVal PMT_DeductorCountryCode As String)
        ' In VB, the field initializers run right after this base call, so each "" default is set
        ' first and then overwritten by the assignments that follow.
        MyBase.New(19)
        PVT_OrgCode = PMT_OrgCode
        PVT_MinistryCode = PMT_MinistryCode
        PVT_PAOCode = PMT_PAOCode
        PVT_DDOCode = PMT_DDOCode
        PVT_PAORegiNo = PMT_PAORegiNo
        PVT_DDORegiNo = PMT_DDORegiNo
        PVT_Other1 = PMT_Other1
        PVT_Other2 = PMT_Other2
        PVT_Other3 = PMT_Other3
        PVT_STD = PMT_STD
        PVT_RespSTD = PMT_RespSTD
        PVT_AINNO = PMT_AINNO
        PVT_GSTN = PMT_GSTN
        PVT_IsBankFinance = PMT_IsBankFinance
        PVT_Banking = PMT_Banking
        PVT_RespCountry = PMT_RespCountry
        PVT_RespCountryCode = PMT_RespCountryCode
        PVT_DeductorCountry = PMT_DeductorCountry
        PVT_DeductorCountryCode = PMT_DeductorCountryCode

    End Sub
    ''' <summary>
    ''' The "" defaults mean Value, CurrObjVal and the properties return an empty string, not
    ''' Nothing, for any field that no constructor argument or DataRow column has set.
    ''' </summary>
    Private PVT_OrgCode As String = ""
    Private PVT_MinistryCode As String = ""
    Private PVT_PAOCode As String = ""
    Private PVT_DDOCode As String = ""
    Private PVT_PAORegiNo As String = ""
    Private PVT_DDORegiNo As String = ""
    Private PVT_Other1 As String = ""
    Private PVT_Other2 As String = ""
    Private PVT_Other3 As String = ""
    Private PVT_STD As String = ""
    Private PVT_RespSTD As String = ""
    Private PVT_AINNO As String = ""
    Private PVT_GSTN As String = ""
    Private PVT_IsBankFinance As String = ""
    Private PVT_Banking As String = ""


    ''' <summary>
    ''' The deductor pair is exposed as properties DeductorCountry and DeductorCountryCode, but
    ''' Value, GetObjName and DataSetToEntity all refer to it as Country and CountryCode.
    ''' </summary>
    Private PVT_RespCountry As String = ""
    Private PVT_RespCountryCode As String = ""
    Private PVT_DeductorCountry As String = ""
    Private PVT_DeductorCountryCode As String = ""
    Public Property OrgCode As String
        Get
            Return PVT_OrgCode
        End Get
        Set(value As String)
            PVT_OrgCode = value
        End Set
    End Property
    Public Property MinistryCode As String
        Get
            Return PVT_MinistryCode
        End Get
        Set(value As String)
            PVT_MinistryCode = value
        End Set
    End Property
    Public Property PAOCode As String
        Get
            Return PVT_PAOCode
        End Get
        Set(value As String)
            PVT_PAOCode = value
        End Set
    End Property


    Public Property DDOCode As String
        Get
            Return PVT_DDOCode
        End Get
        Set(value As String)
            PVT_DDOCode = value
        End Set
    End Property
    Public Property PAORegiNo As String
        Get
            Return PVT_PAORegiNo
        End Get
        Set(value As String)
            PVT_PAORegiNo = value
        End Set
    End Property
    Public Property DDORegiNo As String
        Get
            Return PVT_DDORegiNo
        End Get
        Set(value As String)
            PVT_DDORegiNo = value
        End Set
    End Property
    Public Property Other1 As String
        Get
            Return PVT_Other1
        End Get
        Set(value As String)
            PVT_Other1 = value
        End Set
    End Property
    Public Property Other2 As String
        Get
            Return PVT_Other2
        End Get
        Set(value As String)
            PVT_Other2 = value
        End Set
    End Property
    Public Property Other3 As String
        Get
            Return PVT_Other3
        End Get
        Set(value As String)
            PVT_Other3 = value
        End Set
    End Property
    Public Property STD As String
        Get
            Return PVT_STD
        End Get
        Set(value As String)
            PVT_STD = value
        End Set
    End Property
    Public Property RespSTD As String
        Get
            Return PVT_RespSTD
        End Get
        Set(value As String)
            PVT_RespSTD = value
        End Set
    End Property
    Public Property AINNO As String
        Get
            Return PVT_AINNO
        End Get
        Set(value As String)
            PVT_AINNO = value
        End Set
    End Property
    ''' <summary>
    ''' The property is named DeductorCountry, but looking it up by name needs "Country";
    ''' Value("DeductorCountry") falls to Case Else and returns "".
    ''' </summary>
    Public Property DeductorCountry As String
        Get
            Return PVT_DeductorCountry
        End Get
        Set(value As String)
            PVT_DeductorCountry = value
        End Set
    End Property
    Public Property RespCountry As String
        Get
            Return PVT_RespCountry
        End Get
        Set(value As String)
            PVT_RespCountry = value
        End Set
    End Property
    Public Property RespCountryCode As String
        Get
            Return PVT_RespCountryCode
        End Get
        Set(value As String)
            PVT_RespCountryCode = value
        End Set
    End Property
    Public Property DeductorCountryCode As String
        Get
            Return PVT_DeductorCountryCode
        End Get
        Set(value As String)
            PVT_DeductorCountryCode = value
        End Set
    End Property
    Public Property GSTN As String
        Get
            Return PVT_GSTN
        End Get
        Set(value As String)
            PVT_GSTN = value
        End Set
    End Property

    Public Property IsBankFinance As String
        Get
            Return PVT_IsBankFinance
        End Get
        Set(value As String)
            PVT_IsBankFinance = value
        End Set
    End Property

    Public Property Banking As String
        Get
            Return PVT_Banking
        End Get
        Set(value As String)
            PVT_Banking = value
        End Set
    End Property


    ''' <summary>
    ''' Upper-cases FieldName before matching, so "orgCode", "OrgCode" and "ORGCODE" all return
    ''' PVT_OrgCode. An unknown name returns "", which a caller cannot tell apart from a known field
    ''' that is empty. A Nothing FieldName throws on ToUpper before any case is tested.
    ''' </summary>
    Public Function Value(FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "ORGCODE"
                Return PVT_OrgCode
            Case "MINISTRYCODE"
                Return PVT_MinistryCode
            Case "PAOCODE"
                Return PVT_PAOCode
            Case "DDOCODE"
                Return PVT_DDOCode
            Case "PAOREGINO"
                Return PVT_PAORegiNo
            Case "DDOREGINO"
                Return PVT_DDORegiNo
            Case "OTHER1"
                Return PVT_Other1
            Case "OTHER2"
                Return PVT_Other2
            Case "OTHER3"
                Return PVT_Other3
            Case "STD"
                Return PVT_STD
            Case "RESPSTD"
                Return PVT_RespSTD
            Case "AINNO"
                Return PVT_AINNO
            Case "GSTN"
                Return PVT_GSTN
            Case "ISBANKFINANCE"
                Return PVT_IsBankFinance
            Case "BANKING"
                Return PVT_Banking
            ' Keys COUNTRYCODE and COUNTRY return the deductor fields, matching the column names
            ' GetObjName reports at positions 15 and 16.
            Case "COUNTRYCODE"
                Return PVT_DeductorCountryCode
            Case "COUNTRY"
                Return PVT_DeductorCountry
            Case "RESPCOUNTRYCODE"
                Return PVT_RespCountryCode
            Case "RESPCOUNTRY"
                Return PVT_RespCountry
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the field at the base class's current Pvt_Position; any position outside 0 to 18
    ''' returns "". Callers pair this with GetObjName at the same position, so the two Select blocks
    ''' must stay in step.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object

        Select Case Pvt_Position
            Case 0
                Return PVT_OrgCode
            Case 1
                Return PVT_MinistryCode
            Case 2
                Return PVT_PAOCode
            Case 3
                Return PVT_DDOCode
            Case 4
                Return PVT_PAORegiNo
            Case 5
                Return PVT_DDORegiNo
            Case 6
                Return PVT_Other1
            Case 7
                Return PVT_Other2
            Case 8
                Return PVT_Other3
            Case 9
                Return PVT_STD
            Case 10
                Return PVT_RespSTD
            Case 11
                Return PVT_AINNO
            Case 12
                Return PVT_GSTN
            Case 13
                Return PVT_IsBankFinance
            Case 14
                Return PVT_Banking
            ' Positions 15 to 18 run deductor code, deductor country, responsible code,
            ' responsible country. This differs from the constructor's parameter order, so
            ' position numbers cannot be matched to constructor arguments.
            Case 15
                Return PVT_DeductorCountryCode
            Case 16
                Return PVT_DeductorCountry
            Case 17
                Return PVT_RespCountryCode
            Case 18
                Return PVT_RespCountry
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Gives the column name for the current Pvt_Position. These names match the DataRow columns
    ''' that DataSetToEntity reads and, once upper-cased, the keys Value accepts. For example, at
    ''' position 15 this returns "CountryCode" while CurrObjVal returns PVT_DeductorCountryCode.
    ''' Outside 0 to 18 it returns "".
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "OrgCode"
            Case 1
                Return "MinistryCode"
            Case 2
                Return "PAOCode"
            Case 3
                Return "DDOCode"
            Case 4
                Return "PAORegiNo"
            Case 5
                Return "DDORegiNo"
            Case 6
                Return "Other1"
            Case 7
                Return "Other2"
            Case 8
                Return "Other3"
            Case 9
                Return "STD"
            Case 10
                Return "RespSTD"
            Case 11
                Return "AINNO"
            Case 12
                Return "GSTN"
            Case 13
                Return "IsBankFinance"
            Case 14
                Return "Banking"
            Case 15
                Return "CountryCode"
            Case 16
                Return "Country"
            Case 17
                Return "RespCountryCode"
            Case 18
                Return "RespCountry"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' A fixed count that has to equal the base-constructor argument and the highest position case
    ''' plus one, 18 + 1 = 19. A new field means updating this number, both constructors and every
    ''' positional Select.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 19

        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Reports VarChar for every position from 0 through 19. For any other position no Case
    ''' matches, and the function ends without a Return, so VB gives the enum's default, the member
    ''' whose value is zero, OleDbType.Empty.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDbType
        Select Case Pvt_Position
            Case 0
                Return OleDbType.VarChar
            Case 1
                Return OleDbType.VarChar
            Case 2
                Return OleDbType.VarChar
            Case 3
                Return OleDbType.VarChar
            Case 4
                Return OleDbType.VarChar
            Case 5
                Return OleDbType.VarChar
            Case 6
                Return OleDbType.VarChar
            Case 7
                Return OleDbType.VarChar
            Case 8
                Return OleDbType.VarChar
            Case 9
                Return OleDbType.VarChar
            Case 10
                Return OleDbType.VarChar
            Case 11
                Return OleDbType.VarChar
            Case 12
                Return OleDbType.VarChar
            Case 13
                Return OleDbType.VarChar
            Case 14
                Return OleDbType.VarChar
            Case 15
                Return OleDbType.VarChar
            Case 16
                Return OleDbType.VarChar
            Case 17
                Return OleDbType.VarChar
            Case 18
                Return OleDbType.VarChar
            Case 19
                Return OleDbType.VarChar
        End Select
    End Function

    ''' <summary>
    ''' Loads fields from a row by column name, passing each cell through NullCheckString. Each
    ''' assignment sits in its own Try, so a column missing from the row's table, which makes the
    ''' DataRow indexer throw, or a cell that fails conversion, leaves only that field at its
    ''' previous value while the rest still load. A row with none of these columns changes nothing.
    ''' </summary>
    Public Sub DataSetToEntity(dr As DataRow)
        Try
            PVT_OrgCode = NullCheckString(dr("OrgCode"))
        Catch ex As Exception
        End Try
        Try
            PVT_MinistryCode = NullCheckString(dr("MinistryCode"))
        Catch ex As Exception
        End Try
        Try
            PVT_PAOCode = NullCheckString(dr("PAOCode"))
        Catch ex As Exception
        End Try
        Try
            PVT_DDOCode = NullCheckString(dr("DDOCode"))
        Catch ex As Exception
        End Try
        Try
            PVT_PAORegiNo = NullCheckString(dr("PAORegiNo"))
        Catch ex As Exception
        End Try
        Try
            PVT_DDORegiNo = NullCheckString(dr("DDORegiNo"))
        Catch ex As Exception
        End Try
        Try
            PVT_Other1 = NullCheckString(dr("Other1"))
        Catch ex As Exception
        End Try
        Try
            PVT_Other2 = NullCheckString(dr("Other2"))
        Catch ex As Exception
        End Try
        Try
            PVT_Other3 = NullCheckString(dr("Other3"))
        Catch ex As Exception
        End Try
        Try
            PVT_STD = NullCheckString(dr("STD"))
        Catch ex As Exception
        End Try
        Try
            PVT_RespSTD = NullCheckString(dr("RespSTD"))
        Catch ex As Exception
        End Try
        Try
            PVT_AINNO = NullCheckString(dr("AINNO"))
        Catch ex As Exception
        End Try
        Try
            PVT_GSTN = NullCheckString(dr("GSTN"))
        Catch ex As Exception
        End Try
        Try
            PVT_IsBankFinance = NullCheckString(dr("IsBankFinance"))
        Catch ex As Exception
        End Try
        Try
            PVT_Banking = NullCheckString(dr("Banking"))
        Catch ex As Exception
        End Try
        ' The deductor fields read the unprefixed columns CountryCode and Country, the same names
        ' GetObjName gives for positions 15 and 16.
        Try
            PVT_DeductorCountryCode = NullCheckString(dr("CountryCode"))
        Catch ex As Exception

        End Try
        Try
            PVT_DeductorCountry = NullCheckString(dr("Country"))
        Catch ex As Exception

        End Try
        ' The responsible-country fields read columns named exactly like their properties,
        ' RespCountryCode and RespCountry, matching positions 17 and 18.
        Try
            PVT_RespCountryCode = NullCheckString(dr("RespCountryCode"))
        Catch ex As Exception

        End Try
        Try
            PVT_RespCountry = NullCheckString(dr("RespCountry"))
        Catch ex As Exception

        End Try
    End Sub

End Class
