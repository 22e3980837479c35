' Holds one location allowance record: an assessee id, a head id, start and end dates kept as
' text, twelve monthly amounts, a total, a taxable amount and a category. The constructors pass 19
' to the base class, matching the nineteen fields. CurrObjVal, GetObjName and CurrObjOleDataType
' each read the inherited Pvt_Position and return the value, name and OLE DB type for the same
' slot, so slots 0 to 18 must stay in the same order in all three. Value gives the same fields by
' name, and DataSetToEntity fills them from a DataRow one column at a time.
Imports System.Data.OleDb
Imports System.Data

''' <summary>
''' Marked Serializable so the runtime can serialize instances; every field declared here is a
''' number or a string.
''' </summary>
<Serializable()> _
Public Class LocationAllowance
    Inherits Entity_BaseClass
    ''' <summary>
    ''' The two ids are stored as Integer, but CurrObjOleDataType reports slots 0 and 1 as
    ''' OleDbType.Decimal.
    ''' </summary>
    Private PVT_AssesseeID As Integer = 0
    Private PVT_HeadId As Integer = 0
    ''' <summary>
    ''' Dates are kept as unparsed strings, yet slots 2 and 3 report OleDbType.Date, so a consumer
    ''' has to supply text that converts to a date.
    ''' </summary>
    Private PVT_StartDate As String = ""
    Private PVT_EndDate As String = ""
    ''' <summary>
    ''' Jan through Dec hold one amount per month and map to slots 4 to 15 in calendar order.
    ''' </summary>
    Private PVT_Jan As Double = 0
    Private PVT_Feb As Double = 0
    Private PVT_Mar As Double = 0
    Private PVT_Apr As Double = 0
    Private PVT_May As Double = 0
    Private PVT_Jun As Double = 0
    Private PVT_Jul As Double = 0
    Private PVT_Aug As Double = 0
    Private PVT_Sep As Double = 0
    Private PVT_Oct As Double = 0
    Private PVT_Nov As Double = 0
    Private PVT_Dec As Double = 0
    ''' <summary>
    ''' Tot and Taxable are stored as given; nothing in this class adds up the months or derives the
    ''' taxable amount.
    ''' </summary>
    Private PVT_Tot As Double = 0
    Private PVT_Taxable As Double = 0
    ''' <summary>
    ''' Category is the only field reported as OleDbType.VarChar (slot 18).
    ''' </summary>
    Private PVT_Category As String = ""
   
    ''' <summary>
    ''' Leaves every field at its initializer: zero for numbers and an empty string for text.
    ''' </summary>
    Sub New()
        MyBase.New(19)
    End Sub

    ''' <summary>
    ''' Parameters follow the slot order 0 to 18 used by the position-based functions, so a new
    ''' field must go in the same place here and in each Select Case.
    ''' </summary>
    Sub New(ByVal PMT_AssesseeID As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_StartDate As String, ByVal PMT_EndDate As String, ByVal PMT_Jan As Double, ByVal PMT_Feb As Double, ByVal PMT_Mar As Double, ByVal PMT_Apr As Double, ByVal PMT_May As Double, ByVal PMT_Jun As Double, ByVal PMT_Jul As Double, ByVal PMT_Aug As Double, ByVal PMT_Sep As Double, ByVal PMT_Oct As Double, ByVal PMT_Nov As Double, ByVal PMT_Dec As Double, ByVal PMT_Tot As Double, ByVal PMT_Taxable As Double, ByVal PMT_Category As String)
        MyBase.New(19)
        PVT_AssesseeID = PMT_AssesseeID
        PVT_HeadId = PMT_HeadId
        PVT_StartDate = PMT_StartDate
        PVT_EndDate = PMT_EndDate
        PVT_Jan = PMT_Jan
        PVT_Feb = PMT_Feb
        PVT_Mar = PMT_Mar
        PVT_Apr = PMT_Apr
        PVT_May = PMT_May
        PVT_Jun = PMT_Jun
        PVT_Jul = PMT_Jul
        PVT_Aug = PMT_Aug
        PVT_Sep = PMT_Sep
        PVT_Oct = PMT_Oct
        PVT_Nov = PMT_Nov
        PVT_Dec = PMT_Dec
        PVT_Tot = PMT_Tot
        PVT_Taxable = PMT_Taxable
        PVT_Category = PMT_Category
    End Sub

    ''' <summary>
    ''' Each property below is a plain get and set over its private field, with no validation or
    ''' rounding.
    ''' </summary>
    Public Property AssesseeID() As Integer
        Get
            Return PVT_AssesseeID
        End Get
        Set(ByVal Value As Integer)
            PVT_AssesseeID = Value
        End Set
    End Property
    Public Property HeadId() As Integer
        Get
            Return PVT_HeadId
        End Get
        Set(ByVal Value As Integer)
            PVT_HeadId = Value
        End Set
    End Property
    Public Property StartDate() As String
        Get
            Return PVT_StartDate
        End Get
        Set(ByVal Value As String)
            PVT_StartDate = Value
        End Set
    End Property
    Public Property EndDate() As String
        Get
            Return PVT_EndDate
        End Get
        Set(ByVal Value As String)
            PVT_EndDate = Value
        End Set
    End Property
    Public Property Jan() As Double
        Get
            Return PVT_Jan
        End Get
        Set(ByVal Value As Double)
            PVT_Jan = Value
        End Set
    End Property
    Public Property Feb() As Double
        Get
            Return PVT_Feb
        End Get
        Set(ByVal Value As Double)
            PVT_Feb = Value
        End Set
    End Property
    Public Property Mar() As Double
        Get
            Return PVT_Mar
        End Get
        Set(ByVal Value As Double)
            PVT_Mar = Value
        End Set
    End Property
    Public Property Apr() As Double
        Get
            Return PVT_Apr
        End Get
        Set(ByVal Value As Double)
            PVT_Apr = Value
        End Set
    End Property
    Public Property May() As Double
        Get
            Return PVT_May
        End Get
        Set(ByVal Value As Double)
            PVT_May = Value
        End Set
    End Property
    Public Property Jun() As Double
        Get
            Return PVT_Jun
        End Get
        Set(ByVal Value As Double)
            PVT_Jun = Value
        End Set
    End Property
    Public Property Jul() As Double
        Get
            Return PVT_Jul
        End Get
        Set(ByVal Value As Double)
            PVT_Jul = Value
        End Set
    End Property
    Public Property Aug() As Double
        Get
            Return PVT_Aug
        End Get
        Set(ByVal Value As Double)
            PVT_Aug = Value
        End Set
    End Property
    Public Property Sep() As Double
        Get
            Return PVT_Sep
        End Get
        Set(ByVal Value As Double)
            PVT_Sep = Value
        End Set
    End Property
    Public Property Oct() As Double
        Get
            Return PVT_Oct
        End Get
        Set(ByVal Value As Double)
            PVT_Oct = Value
        End Set
    End Property
    Public Property Nov() As Double
        Get
            Return PVT_Nov
        End Get
        Set(ByVal Value As Double)
            PVT_Nov = Value
        End Set
    End Property
    Public Property Dec() As Double
        Get
            Return PVT_Dec
        End Get
        Set(ByVal Value As Double)
            PVT_Dec = Value
        End Set
    End Property
    Public Property Tot() As Double
        Get
            Return PVT_Tot
        End Get
        Set(ByVal Value As Double)
            PVT_Tot = Value
        End Set
    End Property
    Public Property Taxable() As Double
        Get
            Return PVT_Taxable
        End Get
        Set(ByVal Value As Double)
            PVT_Taxable = Value
        End Set
    End Property
    Public Property Category() As String
        Get
            Return PVT_Category
        End Get
        Set(ByVal Value As String)
            PVT_Category = Value
        End Set
    End Property

    ''' <summary>
    ''' Matching uses FieldName.ToUpper(), so "dec", "Dec" and "DEC" all return PVT_Dec. An unknown
    ''' name returns an empty string instead of raising, so a caller cannot tell a wrong name from
    ''' an empty Category. There is no As clause, so the result is an Object holding a boxed
    ''' Integer, Double or String. A Nothing argument fails on ToUpper with a
    ''' NullReferenceException.
    ''' </summary>
    Public Function Value(ByVal FieldName As String)
        Select Case FieldName.ToUpper()
            Case "ASSESSEEID"
                Return PVT_AssesseeID
            Case "HEADID"
                Return PVT_HeadId
            Case "STARTDATE"
                Return PVT_StartDate
            Case "ENDDATE"
                Return PVT_EndDate
            Case "JAN"
                Return PVT_Jan
            Case "FEB"
                Return PVT_Feb
            Case "MAR"
                Return PVT_Mar
            Case "APR"
                Return PVT_Apr
            Case "MAY"
                Return PVT_May
            Case "JUN"
                Return PVT_Jun
            Case "JUL"
                Return PVT_Jul
            Case "AUG"
                Return PVT_Aug
            Case "SEP"
                Return PVT_Sep
            Case "OCT"
                Return PVT_Oct
            Case "NOV"
                Return PVT_Nov
            Case "DEC"
                Return PVT_Dec
            Case "TOT"
                Return PVT_Tot
            Case "TAXABLE"
                Return PVT_Taxable
            Case "CATEGORY"
                Return PVT_Category
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the field at the current base-class position, for example position 4 gives PVT_Jan.
    ''' Any position outside 0 to 18 gives an empty string.
    ''' </summary>
    Overrides Function CurrObjVal()
        Select Case Pvt_Position
            Case 0
                Return PVT_AssesseeID
            Case 1
                Return PVT_HeadId
            Case 2
                Return PVT_StartDate
            Case 3
                Return PVT_EndDate
            Case 4
                Return PVT_Jan
            Case 5
                Return PVT_Feb
            Case 6
                Return PVT_Mar
            Case 7
                Return PVT_Apr
            Case 8
                Return PVT_May
            Case 9
                Return PVT_Jun
            Case 10
                Return PVT_Jul
            Case 11
                Return PVT_Aug
            Case 12
                Return PVT_Sep
            Case 13
                Return PVT_Oct
            Case 14
                Return PVT_Nov
            Case 15
                Return PVT_Dec
            Case 16
                Return PVT_Tot
            Case 17
                Return PVT_Taxable
            Case 18
                Return PVT_Category
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Gives the display name for the current position. These names match the keys accepted by
    ''' Value and the column names read by DataSetToEntity, except that Dec may also be read from a
    ''' "Decc" column.
    ''' </summary>
    Overrides Function GetObjName()
        Select Case Pvt_Position
            Case 0
                Return "AssesseeID"
            Case 1
                Return "HeadId"
            Case 2
                Return "StartDate"
            Case 3
                Return "EndDate"
            Case 4
                Return "Jan"
            Case 5
                Return "Feb"
            Case 6
                Return "Mar"
            Case 7
                Return "Apr"
            Case 8
                Return "May"
            Case 9
                Return "Jun"
            Case 10
                Return "Jul"
            Case 11
                Return "Aug"
            Case 12
                Return "Sep"
            Case 13
                Return "Oct"
            Case 14
                Return "Nov"
            Case 15
                Return "Dec"
            Case 16
                Return "Tot"
            Case 17
                Return "Taxable"
            Case 18
                Return "Category"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Slot order must match CurrObjVal. There is no Case Else, so a position outside 0 to 18 falls
    ''' out of the function and returns the enum default 0, which is OleDbType.Empty.
    ''' </summary>
    Overrides Function CurrObjOleDataType() As OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return OleDbType.Decimal
            Case 1
                Return OleDbType.Decimal
            Case 2
                Return OleDbType.Date
            Case 3
                Return OleDbType.Date
            Case 4
                Return OleDbType.Decimal
            Case 5
                Return OleDbType.Decimal
            Case 6
                Return OleDbType.Decimal
            Case 7
                Return OleDbType.Decimal
            Case 8
                Return OleDbType.Decimal
            Case 9
                Return OleDbType.Decimal
            Case 10
                Return OleDbType.Decimal
            Case 11
                Return OleDbType.Decimal
            Case 12
                Return OleDbType.Decimal
            Case 13
                Return OleDbType.Decimal
            Case 14
                Return OleDbType.Decimal
            Case 15
                Return OleDbType.Decimal
            Case 16
                Return OleDbType.Decimal
            Case 17
                Return OleDbType.Decimal
            Case 18
                Return OleDbType.VarChar
        End Select
    End Function

    ''' <summary>
    ''' The constant 19 is the same count given to the base constructor and covered by the Select
    ''' Case blocks, so it has to change whenever a field is added or removed.
    ''' </summary>
    Function FieldCount() As Integer
        Try
            Return 19
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Each column is read in its own Try block. A missing column or a failed conversion leaves
    ''' only that field at its current value, and loading moves on to the next column. Numeric
    ''' columns go through Val, which parses the leading number: "1200.50" gives 1200.5, "12abc"
    ''' gives 12 and "" gives 0.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val returns a Double, and assigning it to an Integer field rounds half to even:
            ' "7.5" becomes 8 and "6.5" becomes 6.
            PVT_AssesseeID = Val(NullCheckString(dr.Item("AssesseeID")))
        Catch ex As Exception
        End Try
        Try
            PVT_HeadId = Val(NullCheckString(dr.Item("HeadId")))
        Catch ex As Exception
        End Try
        Try
            ' Dates are copied as text without parsing, so their format is whatever the column's
            ' value turns into as a string.
            PVT_StartDate = NullCheckString(dr.Item("StartDate"))
        Catch ex As Exception
        End Try
        Try
            PVT_EndDate = NullCheckString(dr.Item("EndDate"))
        Catch ex As Exception
        End Try
        Try
            PVT_Jan = Val(NullCheckString(dr.Item("Jan")))
        Catch ex As Exception
        End Try
        Try
            PVT_Feb = Val(NullCheckString(dr.Item("Feb")))
        Catch ex As Exception
        End Try
        Try
            PVT_Mar = Val(NullCheckString(dr.Item("Mar")))
        Catch ex As Exception
        End Try
        Try
            PVT_Apr = Val(NullCheckString(dr.Item("Apr")))
        Catch ex As Exception
        End Try
        Try
            PVT_May = Val(NullCheckString(dr.Item("May")))
        Catch ex As Exception
        End Try
        Try
            PVT_Jun = Val(NullCheckString(dr.Item("Jun")))
        Catch ex As Exception
        End Try
        Try
            PVT_Jul = Val(NullCheckString(dr.Item("Jul")))
        Catch ex As Exception
        End Try
        Try
            PVT_Aug = Val(NullCheckString(dr.Item("Aug")))
        Catch ex As Exception
        End Try
        Try
            PVT_Sep = Val(NullCheckString(dr.Item("Sep")))
        Catch ex As Exception
        End Try
        Try
            PVT_Oct = Val(NullCheckString(dr.Item("Oct")))
        Catch ex As Exception
        End Try
        Try
            PVT_Nov = Val(NullCheckString(dr.Item("Nov")))
        Catch ex As Exception
        End Try
        Try
            ' Reads the December amount from a "Dec" column when the table has one, otherwise from
            ' "Decc". If neither column exists, dr.Item throws and the catch keeps the previous
            ' value.
            PVT_Dec = Val(NullCheckString(dr.Item(If(dr.Table.Columns.Contains("Dec"), "Dec", "Decc"))))
        Catch ex As Exception
        End Try
        Try
            ' Tot is read straight from its column and is not checked against the sum of the
            ' twelve monthly values.
            PVT_Tot = Val(NullCheckString(dr.Item("Tot")))
        Catch ex As Exception
        End Try
        Try
            PVT_Taxable = Val(NullCheckString(dr.Item("Taxable")))
        Catch ex As Exception
        End Try
        Try
            ' Category is copied as text with no Val conversion, because it is the field's only
            ' string value.
            PVT_Category = NullCheckString(dr.Item("Category"))
        Catch ex As Exception
        End Try
    End Sub
End Class
