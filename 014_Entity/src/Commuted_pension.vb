' Holds one commuted-pension record of ten fields and exposes it in three ways: typed properties,
' lookup by column name through Value, and positional access through the overridden CurrObjVal,
' GetObjName and CurrObjOleDataType. The three positional methods all read Pvt_Position, which
' this class never sets, and they must agree index by index, from 0 for AssesseeId through 9 for
' Taxable. That count of ten also appears in FieldCount and in the argument given to the base
' constructor. DataSetToEntity fills the fields from a DataRow one column at a time, and each
' column succeeds or fails on its own.
Imports System.Data
Imports System.Data.OleDb

<Serializable()>
Public Class Commuted_pension
    Inherits Entity_BaseClass
#Region "Class Variable"

    'AssesseeId , JoiningDate , GratuityRecieved ,pension  ,AStartDate ,Monthname ,CompanyType ,PensionRecd ,Exempted , Taxable
    Private PVT_AssesseeId As Integer
    Private PVT_JoiningDate As Date
    Private PVT_GratuityRecieved As Boolean
    Private PVT_pension As Integer
    Private PVT_AStartDate As Integer
    Private PVT_Monthname As String
    Private PVT_CompanyType As Double
    Private PVT_PensionRecd As Double
    Private PVT_Exempted As Double
    Private PVT_Taxable As Double





#End Region

#Region "Default Constructor"

    Public Sub New()
        ' The 10 passed here is the same count FieldCount returns and the number of positions the
        ' Select Case blocks handle, so adding a field means updating all of them together.
        MyBase.New(10)

        PVT_AssesseeId = 0
        ' The string literal is converted to a Date on assignment and is the joining date an
        ' object keeps until a row or a setter replaces it.
        PVT_JoiningDate = "1/4/1900"
        ' Zero converts to False.
        PVT_GratuityRecieved = 0
        PVT_pension = 0
        PVT_AStartDate = 0
        PVT_Monthname = ""
        PVT_CompanyType = 0
        PVT_PensionRecd = 0
        PVT_Exempted = 0
        PVT_Taxable = 0

    End Sub

#End Region

#Region "Parametrized Constructor"

    Public Sub New(
                    ByVal PMT_AssesseeId As Integer,
                    ByVal PMT_JoiningDate As Date,
                    ByVal PMT_GratuityRecieved As Boolean,
                    ByVal PMT_pension As Integer,
                    ByVal PMT_AStartDate As Integer,
                    ByVal PMT_Monthname As String,
                    ByVal PMT_CompanyType As Double,
                    ByVal PMT_PensionRecd As Double,
                    ByVal PMT_Exempted As Double,
                    ByVal PMT_Taxable As Double
    )
        ' Every argument is stored as given, with no range or null checks.
        MyBase.New(10)

        PVT_AssesseeId = PMT_AssesseeId
        PVT_JoiningDate = PMT_JoiningDate
        PVT_GratuityRecieved = PMT_GratuityRecieved
        PVT_pension = PMT_pension
        PVT_AStartDate = PMT_AStartDate
        PVT_Monthname = PMT_Monthname
        PVT_CompanyType = PMT_CompanyType
        PVT_PensionRecd = PMT_PensionRecd
        PVT_Exempted = PMT_Exempted
        PVT_Taxable = PMT_Taxable


    End Sub

#End Region

#Region "Public Property"

    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(value As Integer)
            PVT_AssesseeId = value
        End Set
    End Property

    Public Property JoiningDate() As Date
        Get
            Return PVT_JoiningDate
        End Get
        Set(value As Date)
            PVT_JoiningDate = value
        End Set
    End Property

    Public Property GratuityRecieved() As Boolean
        Get
            Return PVT_GratuityRecieved
        End Get
        Set(value As Boolean)
            PVT_GratuityRecieved = value
        End Set
    End Property

    Public Property pension() As Integer
        Get
            Return PVT_pension
        End Get
        Set(value As Integer)
            PVT_pension = value
        End Set
    End Property

    Public Property AStartDate() As Integer
        Get
            Return PVT_AStartDate
        End Get
        Set(value As Integer)
            PVT_AStartDate = value
        End Set
    End Property

    Public Property Monthname() As String
        Get
            Return PVT_Monthname
        End Get
        Set(value As String)
            PVT_Monthname = value
        End Set
    End Property

    Public Property CompanyType() As Double
        Get
            Return PVT_CompanyType
        End Get
        Set(value As Double)
            PVT_CompanyType = value
        End Set
    End Property

    Public Property PensionRecd() As Double
        Get
            Return PVT_PensionRecd
        End Get
        Set(value As Double)
            PVT_PensionRecd = value
        End Set
    End Property

    Public Property Exempted() As Double
        Get
            Return PVT_Exempted
        End Get
        Set(value As Double)
            PVT_Exempted = value
        End Set
    End Property

    Public Property Taxable() As Double
        Get
            Return PVT_Taxable
        End Get
        Set(value As Double)
            PVT_Taxable = value
        End Set
    End Property


#End Region

#Region "All Function"
    ''' <summary>
    ''' The name is upper-cased before matching, so "assesseeid" and "AssesseeId" both return
    ''' PVT_AssesseeId. An unknown name returns an empty String rather than Nothing, so a caller
    ''' cannot tell it apart from an empty Monthname.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "ASSESSEEID"
                Return PVT_AssesseeId
            Case "JOININGDATE"
                Return PVT_JoiningDate
            Case "GRATUITYRECIEVED"
                Return PVT_GratuityRecieved
            Case "PENSION"
                Return PVT_pension
            Case "ASTARTDATE"
                Return PVT_AStartDate
            Case "MONTHNAME"
                Return PVT_Monthname
            Case "COMPANYTYPE"
                Return PVT_CompanyType
            Case "PENSIONRECD"
                Return PVT_PensionRecd
            Case "EXEMPTED"
                Return PVT_Exempted
            Case "TAXABLE"
                Return PVT_Taxable
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the field at the current Pvt_Position, and any position outside 0 to 9 gives an
    ''' empty String. Read at the same position, this method, GetObjName and CurrObjOleDataType give
    ''' one column's value, name and OLE DB type.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0
                Return PVT_AssesseeId
            Case 1
                Return PVT_JoiningDate
            Case 2
                Return PVT_GratuityRecieved
            Case 3
                Return PVT_pension
            Case 4
                Return PVT_AStartDate
            Case 5
                Return PVT_Monthname
            Case 6
                Return PVT_CompanyType
            Case 7
                Return PVT_PensionRecd
            Case 8
                Return PVT_Exempted
            Case 9
                Return PVT_Taxable
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The names match the column names DataSetToEntity reads and follow the same order as
    ''' CurrObjVal, so position 7 gives "PensionRecd" alongside PVT_PensionRecd.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return ("AssesseeId")
            Case 1
                Return ("JoiningDate")
            Case 2
                Return ("GratuityRecieved")
            Case 3
                Return ("pension")
            Case 4
                Return ("AStartDate")
            Case 5
                Return ("Monthname")
            Case 6
                Return ("CompanyType")
            Case 7
                Return ("PensionRecd")
            Case 8
                Return ("Exempted")
            Case 9
                Return ("Taxable")

            Case Else
                Return ("")
        End Select
    End Function

    ''' <summary>
    ''' The three Integer fields map to Decimal, the Date and Boolean fields map to their own types,
    ''' Monthname maps to VarChar, and the four Double fields map to Double.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.Decimal
            Case 1
                Return OleDb.OleDbType.Date
            Case 2
                Return OleDb.OleDbType.Boolean
            Case 3
                Return OleDb.OleDbType.Decimal
            Case 4
                Return OleDb.OleDbType.Decimal
            Case 5
                Return OleDb.OleDbType.VarChar
            Case 6
                Return OleDb.OleDbType.Double
            Case 7
                Return OleDb.OleDbType.Double
            Case 8
                Return OleDb.OleDbType.Double
            Case 9
                Return OleDb.OleDbType.Double
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Nothing inside the Try can throw, so the result is always 10.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 10
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Each column is read inside its own Try with an empty Catch. A missing column or a failed
    ''' conversion leaves that field at its previous value, and the remaining columns are still
    ''' read.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val parses the leading number and gives 0 for text that has none. Its Double result
            ' is rounded into the Integer with round-half-to-even, so "12.5" becomes 12 and "13.5"
            ' becomes 14.
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception

        End Try
        Try
            PVT_JoiningDate = NullCheckDate(dr("JoiningDate"))
        Catch ex As Exception

        End Try
        Try
            ' Val yields a Double, which converts to True when nonzero and to False when 0.
            PVT_GratuityRecieved = Val(NullCheckString(dr("GratuityRecieved")))
        Catch ex As Exception

        End Try
        Try
            PVT_pension = Val(NullCheckString(dr("pension")))
        Catch ex As Exception

        End Try
        Try
            PVT_AStartDate = Val(NullCheckString(dr("AStartDate")))
        Catch ex As Exception

        End Try
        Try
            PVT_Monthname = NullCheckString(dr("Monthname"))
        Catch ex As Exception

        End Try
        Try
            ' Val always treats a period as the decimal separator, so "1.5" gives 1.5 whatever the
            ' current culture is.
            PVT_CompanyType = Val(NullCheckString(dr("CompanyType")))
        Catch ex As Exception

        End Try
        Try
            PVT_PensionRecd = Val(NullCheckString(dr("PensionRecd")))
        Catch ex As Exception

        End Try
        Try
            PVT_Exempted = Val(NullCheckString(dr("Exempted")))
        Catch ex As Exception

        End Try
        Try
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
