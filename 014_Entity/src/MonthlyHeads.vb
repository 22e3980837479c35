''' <summary>
''' Holds one row of month-by-month figures for an assessee and head: start and end date text,
''' twelve monthly Double amounts each paired with an Integer exempt value, and a total, taxable
''' amount and housing loan type, 31 values in all. DataSetToEntity fills the fields from a DataRow,
''' and the properties and Value read or set them one at a time. CurrObjVal, GetObjName and
''' CurrObjOleDataType describe whichever field sits at the base class's Pvt_Position cursor. All
''' three use one fixed order, position 0 AssesseeID through 30 HousingLoanType, so a field added or
''' moved must change in every method here.
''' </summary>
<Serializable()> Public Class MonthlyHeads
    Inherits Entity_BaseClass
#Region "Properties"
    ''' <summary>
    ''' Backing fields start at 0 or empty text, so a fresh entity, or one whose row lacks a column,
    ''' reads as zero or empty rather than Nothing.
    ''' </summary>
    Private PVT_AssesseeID As Integer = 0
    Private PVT_HeadId As Integer = 0
    ''' <summary>
    ''' Start and end dates are kept as text exactly as given or read. CurrObjOleDataType still
    ''' reports positions 2 and 3 as OleDbType.Date, so the type reported for them differs from the
    ''' type held here.
    ''' </summary>
    Private PVT_StartDate As String = ""
    Private PVT_EndDate As String = ""
    ''' <summary>
    ''' Each month has an amount held as Double and a companion exempt value held as Integer.
    ''' CurrObjOleDataType reports both as Decimal, and DataSetToEntity rounds the exempt column to
    ''' a whole number through CInt.
    ''' </summary>
    Private PVT_Jan As Double = 0
    Private PVT_JanExempt As Integer = 0
    Private PVT_Feb As Double = 0
    Private PVT_FebExempt As Integer = 0
    Private PVT_Mar As Double = 0
    Private PVT_MarExempt As Integer = 0
    Private PVT_Apr As Double = 0
    Private PVT_AprExempt As Integer = 0
    Private PVT_May As Double = 0
    Private PVT_MayExempt As Integer = 0
    Private PVT_Jun As Double = 0
    Private PVT_JunExempt As Integer = 0
    Private PVT_Jul As Double = 0
    Private PVT_JulExempt As Integer = 0
    Private PVT_Aug As Double = 0
    Private PVT_AugExempt As Integer = 0
    Private PVT_Sep As Double = 0
    Private PVT_SepExempt As Integer = 0
    Private PVT_Oct As Double = 0
    Private PVT_OctExempt As Integer = 0
    Private PVT_Nov As Double = 0
    Private PVT_NovExempt As Integer = 0
    Private PVT_Dec As Double = 0
    Private PVT_DecExempt As Integer = 0
    ''' <summary>
    ''' Tot and Taxable are stored as given: nothing in this class derives Tot from the twelve
    ''' monthly amounts, so any caller that changes a month must keep these two consistent itself.
    ''' </summary>
    Private PVT_Tot As Double = 0
    Private PVT_Taxable As Double = 0
    ''' <summary>
    ''' HousingLoanType is held as a Double rather than an Integer, and it is loaded with Val and no
    ''' CInt, so a fractional value is kept as it is.
    ''' </summary>
    Private PVT_HousingLoanType As Double = 0


#End Region

#Region "Constructor"
    ''' <summary>
    ''' Passes 31 to the base class, the field count that matches positions 0 to 30 in the
    ''' position-indexed overrides. Every field keeps its declared default.
    ''' </summary>
    Public Sub New()
        MyBase.New(31)
    End Sub
    ''' <summary>
    ''' Arguments follow the same order as positions 0 to 30, so a change to the positional layout
    ''' must also change this parameter list. Values are stored without checks, and the date strings
    ''' stay exactly as passed in.
    ''' </summary>
    Public Sub New(ByVal PMT_AssesseeID As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_StartDate As String, ByVal PMT_EndDate As String, ByVal PMT_Jan As Double, ByVal PMT_JanExempt As Integer, ByVal PMT_Feb As Double, ByVal PMT_FebExempt As Integer, ByVal PMT_Mar As Double, ByVal PMT_MarExempt As Integer, ByVal PMT_Apr As Double, ByVal PMT_AprExempt As Integer, ByVal PMT_May As Double, ByVal PMT_MayExempt As Integer, ByVal PMT_Jun As Double, ByVal PMT_JunExempt As Integer, ByVal PMT_Jul As Double, ByVal PMT_JulExempt As Integer, ByVal PMT_Aug As Double, ByVal PMT_AugExempt As Integer, ByVal PMT_Sep As Double, ByVal PMT_SepExempt As Integer, ByVal PMT_Oct As Double, ByVal PMT_OctExempt As Integer, ByVal PMT_Nov As Double, ByVal PMT_NovExempt As Integer, ByVal PMT_Dec As Double, ByVal PMT_DecExempt As Integer, ByVal PMT_Tot As Double, ByVal PMT_Taxable As Double, ByVal PMT_HousingLoanType As Double)
        MyBase.New(31)
        PVT_AssesseeID = PMT_AssesseeID
        PVT_HeadId = PMT_HeadId
        PVT_StartDate = PMT_StartDate
        PVT_EndDate = PMT_EndDate
        PVT_Jan = PMT_Jan
        PVT_JanExempt = PMT_JanExempt
        PVT_Feb = PMT_Feb
        PVT_FebExempt = PMT_FebExempt
        PVT_Mar = PMT_Mar
        PVT_MarExempt = PMT_MarExempt
        PVT_Apr = PMT_Apr
        PVT_AprExempt = PMT_AprExempt
        PVT_May = PMT_May
        PVT_MayExempt = PMT_MayExempt
        PVT_Jun = PMT_Jun
        PVT_JunExempt = PMT_JunExempt
        PVT_Jul = PMT_Jul
        PVT_JulExempt = PMT_JulExempt
        PVT_Aug = PMT_Aug
        PVT_AugExempt = PMT_AugExempt
        PVT_Sep = PMT_Sep
        PVT_SepExempt = PMT_SepExempt
        PVT_Oct = PMT_Oct
        PVT_OctExempt = PMT_OctExempt
        PVT_Nov = PMT_Nov
        PVT_NovExempt = PMT_NovExempt
        PVT_Dec = PMT_Dec
        PVT_DecExempt = PMT_DecExempt
        PVT_Tot = PMT_Tot
        PVT_Taxable = PMT_Taxable
        PVT_HousingLoanType = PMT_HousingLoanType
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' The properties below are plain get and set wrappers over the matching backing fields, with
    ''' no validation. Setting a monthly amount does not update Tot or Taxable.
    ''' </summary>
    Public Property AssesseeID() As Integer
        Get
            Return PVT_AssesseeID
        End Get
        Set(ByVal value As Integer)
            PVT_AssesseeID = value
        End Set
    End Property
    Public Property HeadId() As Integer
        Get
            Return PVT_HeadId
        End Get
        Set(ByVal value As Integer)
            PVT_HeadId = value
        End Set
    End Property
    ''' <summary>
    ''' Any string is accepted here, including text that is not a date; nothing in this class parses
    ''' it.
    ''' </summary>
    Public Property StartDate() As String
        Get
            Return PVT_StartDate
        End Get
        Set(ByVal value As String)
            PVT_StartDate = value
        End Set
    End Property
    Public Property EndDate() As String
        Get
            Return PVT_EndDate
        End Get
        Set(ByVal value As String)
            PVT_EndDate = value
        End Set
    End Property
    ''' <summary>
    ''' The amount and its exempt value for one month are separate properties, so setting one never
    ''' touches the other.
    ''' </summary>
    Public Property Jan() As Double
        Get
            Return PVT_Jan
        End Get
        Set(ByVal value As Double)
            PVT_Jan = value
        End Set
    End Property
    Public Property JanExempt() As Integer
        Get
            Return PVT_JanExempt
        End Get
        Set(ByVal value As Integer)
            PVT_JanExempt = value
        End Set
    End Property
    Public Property Feb() As Double
        Get
            Return PVT_Feb
        End Get
        Set(ByVal value As Double)
            PVT_Feb = value
        End Set
    End Property
    Public Property FebExempt() As Integer
        Get
            Return PVT_FebExempt
        End Get
        Set(ByVal value As Integer)
            PVT_FebExempt = value
        End Set
    End Property
    Public Property Mar() As Double
        Get
            Return PVT_Mar
        End Get
        Set(ByVal value As Double)
            PVT_Mar = value
        End Set
    End Property
    Public Property MarExempt() As Integer
        Get
            Return PVT_MarExempt
        End Get
        Set(ByVal value As Integer)
            PVT_MarExempt = value
        End Set
    End Property
    Public Property Apr() As Double
        Get
            Return PVT_Apr
        End Get
        Set(ByVal value As Double)
            PVT_Apr = value
        End Set
    End Property
    Public Property AprExempt() As Integer
        Get
            Return PVT_AprExempt
        End Get
        Set(ByVal value As Integer)
            PVT_AprExempt = value
        End Set
    End Property
    Public Property May() As Double
        Get
            Return PVT_May
        End Get
        Set(ByVal value As Double)
            PVT_May = value
        End Set
    End Property
    Public Property MayExempt() As Integer
        Get
            Return PVT_MayExempt
        End Get
        Set(ByVal value As Integer)
            PVT_MayExempt = value
        End Set
    End Property
    Public Property Jun() As Double
        Get
            Return PVT_Jun
        End Get
        Set(ByVal value As Double)
            PVT_Jun = value
        End Set
    End Property
    Public Property JunExempt() As Integer
        Get
            Return PVT_JunExempt
        End Get
        Set(ByVal value As Integer)
            PVT_JunExempt = value
        End Set
    End Property
    Public Property Jul() As Double
        Get
            Return PVT_Jul
        End Get
        Set(ByVal value As Double)
            PVT_Jul = value
        End Set
    End Property
    Public Property JulExempt() As Integer
        Get
            Return PVT_JulExempt
        End Get
        Set(ByVal value As Integer)
            PVT_JulExempt = value
        End Set
    End Property
    Public Property Aug() As Double
        Get
            Return PVT_Aug
        End Get
        Set(ByVal value As Double)
            PVT_Aug = value
        End Set
    End Property
    Public Property AugExempt() As Integer
        Get
            Return PVT_AugExempt
        End Get
        Set(ByVal value As Integer)
            PVT_AugExempt = value
        End Set
    End Property
    Public Property Sep() As Double
        Get
            Return PVT_Sep
        End Get
        Set(ByVal value As Double)
            PVT_Sep = value
        End Set
    End Property
    Public Property SepExempt() As Integer
        Get
            Return PVT_SepExempt
        End Get
        Set(ByVal value As Integer)
            PVT_SepExempt = value
        End Set
    End Property
    Public Property Oct() As Double
        Get
            Return PVT_Oct
        End Get
        Set(ByVal value As Double)
            PVT_Oct = value
        End Set
    End Property
    Public Property OctExempt() As Integer
        Get
            Return PVT_OctExempt
        End Get
        Set(ByVal value As Integer)
            PVT_OctExempt = value
        End Set
    End Property
    Public Property Nov() As Double
        Get
            Return PVT_Nov
        End Get
        Set(ByVal value As Double)
            PVT_Nov = value
        End Set
    End Property
    Public Property NovExempt() As Integer
        Get
            Return PVT_NovExempt
        End Get
        Set(ByVal value As Integer)
            PVT_NovExempt = value
        End Set
    End Property
    Public Property Dec() As Double
        Get
            Return PVT_Dec
        End Get
        Set(ByVal value As Double)
            PVT_Dec = value
        End Set
    End Property
    Public Property DecExempt() As Integer
        Get
            Return PVT_DecExempt
        End Get
        Set(ByVal value As Integer)
            PVT_DecExempt = value
        End Set
    End Property
    Public Property Tot() As Double
        Get
            Return PVT_Tot
        End Get
        Set(ByVal value As Double)
            PVT_Tot = value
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
    Public Property HousingLoanType() As Double
        Get
            Return PVT_HousingLoanType
        End Get
        Set(ByVal value As Double)
            PVT_HousingLoanType = value
        End Set
    End Property
    ''' <summary>
    ''' Looks up a field by name, ignoring case, because the name is upper-cased before it is
    ''' matched. For example, Value("janexempt") and Value("JanExempt") both return PVT_JanExempt
    ''' boxed as an Integer. FieldName must not be Nothing, since ToUpper is called on it directly.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "ASSESSEEID"
                Value = PVT_AssesseeID
            Case "HEADID"
                Value = PVT_HeadId
            Case "STARTDATE"
                Value = PVT_StartDate
            Case "ENDDATE"
                Value = PVT_EndDate
            Case "JAN"
                Value = PVT_Jan
            Case "JANEXEMPT"
                Value = PVT_JanExempt
            Case "FEB"
                Value = PVT_Feb
            Case "FEBEXEMPT"
                Value = PVT_FebExempt
            Case "MAR"
                Value = PVT_Mar
            Case "MAREXEMPT"
                Value = PVT_MarExempt
            Case "APR"
                Value = PVT_Apr
            Case "APREXEMPT"
                Value = PVT_AprExempt
            Case "MAY"
                Value = PVT_May
            Case "MAYEXEMPT"
                Value = PVT_MayExempt
            Case "JUN"
                Value = PVT_Jun
            Case "JUNEXEMPT"
                Value = PVT_JunExempt
            Case "JUL"
                Value = PVT_Jul
            Case "JULEXEMPT"
                Value = PVT_JulExempt
            Case "AUG"
                Value = PVT_Aug
            Case "AUGEXEMPT"
                Value = PVT_AugExempt
            Case "SEP"
                Value = PVT_Sep
            Case "SEPEXEMPT"
                Value = PVT_SepExempt
            Case "OCT"
                Value = PVT_Oct
            Case "OCTEXEMPT"
                Value = PVT_OctExempt
            Case "NOV"
                Value = PVT_Nov
            Case "NOVEXEMPT"
                Value = PVT_NovExempt
            Case "DEC"
                Value = PVT_Dec
            Case "DECEXEMPT"
                Value = PVT_DecExempt
            Case "TOT"
                Value = PVT_Tot
            Case "TAXABLE"
                Value = PVT_Taxable
            Case "HOUSINGLOANTYPE"
                Value = PVT_HousingLoanType
            ' An unrecognised name returns an empty string instead of raising an error, so an
            ' empty-string result can mean either an unknown name or an empty date field.
            Case Else : Value = ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the field at the base class's Pvt_Position, boxed as Object, in the same order that
    ''' GetObjName and CurrObjOleDataType use. For example, position 5 yields PVT_JanExempt and
    ''' position 28 yields PVT_Tot. To describe one field, all three must be called while the
    ''' position stays the same.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        ' Even positions from 4 to 26 are monthly amounts and the odd positions from 5 to 27 are
        ' their exempt values, so month n (January = 1) sits at 2n + 2 and its exempt value at 2n
        ' + 3.
        Select Case Pvt_Position
            Case 0
                CurrObjVal = PVT_AssesseeID
            Case 1
                CurrObjVal = PVT_HeadId
            Case 2
                CurrObjVal = PVT_StartDate
            Case 3
                CurrObjVal = PVT_EndDate
            Case 4
                CurrObjVal = PVT_Jan
            Case 5
                CurrObjVal = PVT_JanExempt
            Case 6
                CurrObjVal = PVT_Feb
            Case 7
                CurrObjVal = PVT_FebExempt
            Case 8
                CurrObjVal = PVT_Mar
            Case 9
                CurrObjVal = PVT_MarExempt
            Case 10
                CurrObjVal = PVT_Apr
            Case 11
                CurrObjVal = PVT_AprExempt
            Case 12
                CurrObjVal = PVT_May
            Case 13
                CurrObjVal = PVT_MayExempt
            Case 14
                CurrObjVal = PVT_Jun
            Case 15
                CurrObjVal = PVT_JunExempt
            Case 16
                CurrObjVal = PVT_Jul
            Case 17
                CurrObjVal = PVT_JulExempt
            Case 18
                CurrObjVal = PVT_Aug
            Case 19
                CurrObjVal = PVT_AugExempt
            Case 20
                CurrObjVal = PVT_Sep
            Case 21
                CurrObjVal = PVT_SepExempt
            Case 22
                CurrObjVal = PVT_Oct
            Case 23
                CurrObjVal = PVT_OctExempt
            Case 24
                CurrObjVal = PVT_Nov
            Case 25
                CurrObjVal = PVT_NovExempt
            Case 26
                CurrObjVal = PVT_Dec
            Case 27
                CurrObjVal = PVT_DecExempt
            Case 28
                CurrObjVal = PVT_Tot
            Case 29
                CurrObjVal = PVT_Taxable
            Case 30
                CurrObjVal = PVT_HousingLoanType
            ' A position outside 0 to 30 gives an empty string rather than an error, the same
            ' result Value gives for an unknown name.
            Case Else : CurrObjVal = ""
        End Select
    End Function
    ''' <summary>
    ''' Gives the column name for the current position. The spelling matches the DataRow column
    ''' names read in DataSetToEntity, except that position 26 is named Dec while loading also
    ''' accepts a Decc column.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                GetObjName = "AssesseeID"
            Case 1
                GetObjName = "HeadId"
            Case 2
                GetObjName = "StartDate"
            Case 3
                GetObjName = "EndDate"
            Case 4
                GetObjName = "Jan"
            Case 5
                GetObjName = "JanExempt"
            Case 6
                GetObjName = "Feb"
            Case 7
                GetObjName = "FebExempt"
            Case 8
                GetObjName = "Mar"
            Case 9
                GetObjName = "MarExempt"
            Case 10
                GetObjName = "Apr"
            Case 11
                GetObjName = "AprExempt"
            Case 12
                GetObjName = "May"
            Case 13
                GetObjName = "MayExempt"
            Case 14
                GetObjName = "Jun"
            Case 15
                GetObjName = "JunExempt"
            Case 16
                GetObjName = "Jul"
            Case 17
                GetObjName = "JulExempt"
            Case 18
                GetObjName = "Aug"
            Case 19
                GetObjName = "AugExempt"
            Case 20
                GetObjName = "Sep"
            Case 21
                GetObjName = "SepExempt"
            Case 22
                GetObjName = "Oct"
            Case 23
                GetObjName = "OctExempt"
            Case 24
                GetObjName = "Nov"
            Case 25
                GetObjName = "NovExempt"
            Case 26
                GetObjName = "Dec"
            Case 27
                GetObjName = "DecExempt"
            Case 28
                GetObjName = "Tot"
            Case 29
                GetObjName = "Taxable"
            Case 30
                GetObjName = "HousingLoanType"
            ' Any position outside 0 to 30 yields an empty name.
            Case Else : GetObjName = ""
        End Select
    End Function
    ''' <summary>
    ''' Reports the OleDb type for the field at Pvt_Position. Positions 2 and 3 are Date, and every
    ''' other position from 0 to 30 is Decimal, including the Integer IDs, the Integer exempt values
    ''' and the Double amounts. There is no Case Else, so a position outside that range returns the
    ''' enum's zero value, OleDbType.Empty.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Me.Pvt_Position
            Case 0
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 1
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            ' StartDate and EndDate are the only positions tagged Date, even though the values
            ' CurrObjVal returns for them are strings.
            Case 2
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Date
            Case 3
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Date
            Case 4
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 5
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 6
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 7
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 8
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 9
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 10
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 11
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 12
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 13
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 14
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 15
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 16
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 17
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 18
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 19
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 20
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 21
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 22
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 23
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 24
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 25
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 26
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 27
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 28
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 29
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
            Case 30
                CurrObjOleDataType = System.Data.OleDb.OleDbType.Decimal
        End Select
    End Function
    ''' <summary>
    ''' Returns 31: one more than the highest position, 30, and the same count passed to the base
    ''' constructor. Keep all three in step when fields change.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            FieldCount = 31
        Catch ex As Exception
            FieldCount = 0
        End Try
    End Function
    ''' <summary>
    ''' Copies one DataRow into the fields, reading each column inside its own Try. A missing column
    ''' or a failed conversion therefore leaves only that field at its previous value, and loading
    ''' goes on with the next one. Because errors are swallowed, a row with none of these columns
    ''' leaves the entity unchanged, with no sign of failure.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        ' Integer fields go through Val and then CInt. Val reads the leading numeric part of the
        ' text and gives 0 when there is none, so "12abc" becomes 12 and "" becomes 0. CInt rounds
        ' halves to even, so 12.5 becomes 12 and 13.5 becomes 14. A value outside the Integer
        ' range throws, and the catch leaves the field as it was.
        Try : PVT_AssesseeID = CInt(Val(NullCheckString(dr("AssesseeID")))) : Catch ex As Exception : End Try
        Try : PVT_HeadId = CInt(Val(NullCheckString(dr("HeadId")))) : Catch ex As Exception : End Try
        ' Dates are copied as the text that NullCheckString returns, with no parsing or change of
        ' format.
        Try : PVT_StartDate = NullCheckString(dr("StartDate")) : Catch ex As Exception : End Try
        Try : PVT_EndDate = NullCheckString(dr("EndDate")) : Catch ex As Exception : End Try
        ' Double fields use Val alone, so fractions are kept. Val always treats a period as the
        ' decimal separator, whatever the current culture, so text such as "1,5" stops at the
        ' comma and yields 1.
        Try : PVT_Jan = Val(NullCheckString(dr("Jan"))) : Catch ex As Exception : End Try
        ' Exempt values are whole numbers after CInt, so a stored 0.6 loads as 1 and 0.4 loads as
        ' 0.
        Try : PVT_JanExempt = CInt(Val(NullCheckString(dr("JanExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Feb = Val(NullCheckString(dr("Feb"))) : Catch ex As Exception : End Try
        Try : PVT_FebExempt = CInt(Val(NullCheckString(dr("FebExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Mar = Val(NullCheckString(dr("Mar"))) : Catch ex As Exception : End Try
        Try : PVT_MarExempt = CInt(Val(NullCheckString(dr("MarExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Apr = Val(NullCheckString(dr("Apr"))) : Catch ex As Exception : End Try
        Try : PVT_AprExempt = CInt(Val(NullCheckString(dr("AprExempt")))) : Catch ex As Exception : End Try
        Try : PVT_May = Val(NullCheckString(dr("May"))) : Catch ex As Exception : End Try
        Try : PVT_MayExempt = CInt(Val(NullCheckString(dr("MayExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Jun = Val(NullCheckString(dr("Jun"))) : Catch ex As Exception : End Try
        Try : PVT_JunExempt = CInt(Val(NullCheckString(dr("JunExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Jul = Val(NullCheckString(dr("Jul"))) : Catch ex As Exception : End Try
        Try : PVT_JulExempt = CInt(Val(NullCheckString(dr("JulExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Aug = Val(NullCheckString(dr("Aug"))) : Catch ex As Exception : End Try
        Try : PVT_AugExempt = CInt(Val(NullCheckString(dr("AugExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Sep = Val(NullCheckString(dr("Sep"))) : Catch ex As Exception : End Try
        Try : PVT_SepExempt = CInt(Val(NullCheckString(dr("SepExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Oct = Val(NullCheckString(dr("Oct"))) : Catch ex As Exception : End Try
        Try : PVT_OctExempt = CInt(Val(NullCheckString(dr("OctExempt")))) : Catch ex As Exception : End Try
        Try : PVT_Nov = Val(NullCheckString(dr("Nov"))) : Catch ex As Exception : End Try
        Try : PVT_NovExempt = CInt(Val(NullCheckString(dr("NovExempt")))) : Catch ex As Exception : End Try
        Try
            ' The December amount comes from a column named Dec when the row's table has one, and
            ' from Decc otherwise. If neither column exists, the lookup throws and PVT_Dec keeps
            ' its previous value.
            If dr.Table.Columns.Contains("Dec") Then
                PVT_Dec = Val(NullCheckString(dr("Dec")))
            Else
                PVT_Dec = Val(NullCheckString(dr("Decc")))
            End If
        Catch ex As Exception
        End Try
        ' DecExempt has no alternative column name, unlike the December amount above, so only a
        ' column spelled DecExempt is read.
        Try : PVT_DecExempt = CInt(Val(NullCheckString(dr("DecExempt")))) : Catch ex As Exception : End Try
        ' Tot and Taxable are taken from the row as stored, not recomputed from the monthly
        ' amounts just loaded, so they may disagree with the sum of those months.
        Try : PVT_Tot = Val(NullCheckString(dr("Tot"))) : Catch ex As Exception : End Try
        Try : PVT_Taxable = Val(NullCheckString(dr("Taxable"))) : Catch ex As Exception : End Try
        ' Only Val is applied here, so a housing loan type stored with a fractional part keeps it,
        ' unlike the Integer fields that pass through CInt.
        Try : PVT_HousingLoanType = Val(NullCheckString(dr("HousingLoanType"))) : Catch ex As Exception : End Try
    End Sub

#End Region
End Class
