' Holds one record of nine fields (serial number, assessee id, four dates and three amounts) and
' exposes the same values three ways: typed properties, a lookup by field name, and positional
' accessors driven by the inherited Pvt_Position. CurrObjVal, GetObjName and CurrObjOleDataType
' must keep the same 0–8 order, so position 6 is always Salary with its value, name and OleDb
' type. DataSetToEntity fills the fields from a DataRow whose column names match the names
' GetObjName returns.
Imports System.Data.OleDb

<Serializable()> _
Public Class HotelAccomodation
    Inherits Entity_BaseClass
    Dim PVT_Srno As Integer
    Dim PVT_AssesseeId As Integer
    Dim PVT_AstartDate As Date
    Dim PVT_AEndDate As Date
    Dim PVT_FStartDate As Date
    Dim PVT_FEndDate As Date
    Dim PVT_Salary As Double
    Dim PVT_Paid As Double
    Dim PVT_Taxable As Double
    Sub New()
        ' The 9 given to the base matches the nine positions 0–8 and the value FieldCount returns;
        ' adding a field means changing all of these together.
        MyBase.New(9)
        PVT_Srno = 0
        PVT_AssesseeId = 0
        ' The string is converted to a Date using the current culture's date order, so this
        ' default is 4 January or 1 April depending on locale.
        PVT_AstartDate = "1/4/1900"
        PVT_AEndDate = "1/4/1900"
        PVT_FStartDate = "1/4/1900"
        PVT_FEndDate = "1/4/1900"
        PVT_Salary = 0
        PVT_Paid = 0
        PVT_Taxable = 0
    End Sub

    Sub New(ByVal PMT_Srno As Integer, ByVal PMT_AssesseeId As Integer, ByVal PMT_AstartDate As Date, ByVal PMT_AEndDate As Date, ByVal PMT_FStartDate As Date, ByVal PMT_FEndDate As Date, ByVal PMT_Salary As Double, ByVal PMT_Paid As Double, ByVal PMT_Taxable As Double)
        MyBase.New(9)
        PVT_Srno = PMT_Srno
        PVT_AssesseeId = PMT_AssesseeId
        PVT_AstartDate = PMT_AstartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_Salary = PMT_Salary
        PVT_Paid = PMT_Paid
        PVT_Taxable = PMT_Taxable
    End Sub


    Public Property Srno() As Integer
        Get
            Return PVT_Srno
        End Get
        Set(ByVal value As Integer)
            PVT_Srno = value
        End Set
    End Property


    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(ByVal value As Integer)
            PVT_AssesseeId = value
        End Set
    End Property


    Public Property AstartDate() As Date
        Get
            Return PVT_AstartDate
        End Get
        Set(ByVal value As Date)
            PVT_AstartDate = value
        End Set
    End Property


    Public Property AEndDate() As Date
        Get
            Return PVT_AEndDate
        End Get
        Set(ByVal value As Date)
            PVT_AEndDate = value
        End Set
    End Property


    Public Property FStartDate() As Date
        Get
            Return PVT_FStartDate
        End Get
        Set(ByVal value As Date)
            PVT_FStartDate = value
        End Set
    End Property


    Public Property FEndDate() As Date
        Get
            Return PVT_FEndDate
        End Get
        Set(ByVal value As Date)
            PVT_FEndDate = value
        End Set
    End Property


    Public Property Salary() As Double
        Get
            Return PVT_Salary
        End Get
        Set(ByVal value As Double)
            PVT_Salary = value
        End Set
    End Property


    Public Property Paid() As Double
        Get
            Return PVT_Paid
        End Get
        Set(ByVal value As Double)
            PVT_Paid = value
        End Set
    End Property


    Public Property Taxable() As Double
        Get
            Return PVT_Taxable
        End Get
        Set(ByVal value As Double)
            PVT_Taxable = value
        End Set
    End Property

    ''' <summary>
    ''' Matching is case-insensitive because the name is upper-cased first, so "salary" returns
    ''' PVT_Salary as a boxed Double. An unknown name returns an empty string rather than Nothing,
    ''' and a Nothing name throws on ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "SRNO" : Return PVT_Srno
            Case "ASSESSEEID" : Return PVT_AssesseeId
            Case "ASTARTDATE" : Return PVT_AstartDate
            Case "AENDDATE" : Return PVT_AEndDate
            Case "FSTARTDATE" : Return PVT_FStartDate
            Case "FENDDATE" : Return PVT_FEndDate
            Case "SALARY" : Return PVT_Salary
            Case "PAID" : Return PVT_Paid
            Case "TAXABLE" : Return PVT_Taxable
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the field at the inherited Pvt_Position; any position outside 0–8 yields an empty
    ''' string.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0 : Return PVT_Srno
            Case 1 : Return PVT_AssesseeId
            Case 2 : Return PVT_AstartDate
            Case 3 : Return PVT_AEndDate
            Case 4 : Return PVT_FStartDate
            Case 5 : Return PVT_FEndDate
            Case 6 : Return PVT_Salary
            Case 7 : Return PVT_Paid
            Case 8 : Return PVT_Taxable
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' These names are also the DataRow column names DataSetToEntity reads, so renaming one here or
    ''' there breaks the pairing.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0 : Return "Srno"
            Case 1 : Return "AssesseeId"
            Case 2 : Return "AstartDate"
            Case 3 : Return "AEndDate"
            Case 4 : Return "FStartDate"
            Case 5 : Return "FEndDate"
            Case 6 : Return "Salary"
            Case 7 : Return "Paid"
            Case 8 : Return "Taxable"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The Integer fields (Srno, AssesseeId) and the Double amounts are all reported as
    ''' OleDbType.Decimal, and the four dates as OleDbType.Date.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDbType
        Select Case Pvt_Position
            Case 0 : Return OleDbType.Decimal
            Case 1 : Return OleDbType.Decimal
            Case 2 : Return OleDbType.Date
            Case 3 : Return OleDbType.Date
            Case 4 : Return OleDbType.Date
            Case 5 : Return OleDbType.Date
            Case 6 : Return OleDbType.Decimal
            Case 7 : Return OleDbType.Decimal
            Case 8 : Return OleDbType.Decimal
            Case Else
                Return ""
        End Select
    End Function
    Public Function FieldCount() As Integer
        Try
            Return 9
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Each column is read in its own Try, so a missing column or a value that fails to convert
    ''' leaves only that field at its previous value and the remaining columns are still read.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val parses the leading numeric part of the text, so "12abc" gives 12 and text with
            ' no leading number gives 0. Assigning the Double result to an Integer rounds half to
            ' even, so "2.5" gives 2 and "3.5" gives 4. A value too large for Integer raises an
            ' overflow, which the Catch absorbs.
            PVT_Srno = Val(NullCheckString(dr("Srno")))
        Catch ex As Exception

        End Try
        Try
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception

        End Try
        Try
            ' If this conversion fails, the date keeps the constructor's default or whatever an
            ' earlier call set.
            PVT_AstartDate = NullCheckDate(dr("AstartDate"))
        Catch ex As Exception

        End Try
        Try
            PVT_AEndDate = NullCheckDate(dr("AEndDate"))
        Catch ex As Exception

        End Try
        Try
            PVT_FStartDate = NullCheckDate(dr("FStartDate"))
        Catch ex As Exception

        End Try
        Try
            PVT_FEndDate = NullCheckDate(dr("FEndDate"))
        Catch ex As Exception

        End Try
        Try
            ' Amounts keep their fractions because the target is a Double, so "1500.50" gives
            ' 1500.5.
            PVT_Salary = Val(NullCheckString(dr("Salary")))
        Catch ex As Exception

        End Try
        Try
            PVT_Paid = Val(NullCheckString(dr("Paid")))
        Catch ex As Exception

        End Try
        Try
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception

        End Try
    End Sub
End Class
