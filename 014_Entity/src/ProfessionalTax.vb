''' <summary>
''' Holds one record of eighteen fields: two Integer ids, a start and end date kept as strings,
''' twelve monthly Double amounts, a total and one further Double amount. As in PreSalTDS, values
''' are reached through typed properties, by column name through Value, or by the inherited
''' Pvt_Position through CurrObjVal, GetObjName and CurrObjOleDataType, and DataSetToEntity loads
''' them from a DataRow whose column names match GetObjName. Positions run 0 AssesseeID, 1 HeadId, 2
''' StartDate, 3 EndDate, 4 to 15 Jan to Dec, 16 Tot and 17 TaxByEmployer, and that order must stay
''' identical across the three position-based overrides, the base constructor count and FieldCount.
''' </summary>
<Serializable()> _
Public Class ProfessionalTax
    Inherits Entity_BaseClass

    Private PVT_AssesseeID As Integer
    Private PVT_HeadId As Integer
    ''' <summary>
    ''' Dates are held as text, not DateTime; nothing in this class parses or checks them, and an
    ''' empty string is the unset value left by the parameterless constructor.
    ''' </summary>
    Private PVT_StartDate As String
    Private PVT_EndDate As String
    Private PVT_Jan As Double
    Private PVT_Feb As Double
    Private PVT_Mar As Double
    Private PVT_Apr As Double
    Private PVT_May As Double
    Private PVT_Jun As Double
    Private PVT_Jul As Double
    Private PVT_Aug As Double
    Private PVT_Sep As Double
    Private PVT_Oct As Double
    Private PVT_Nov As Double
    Private PVT_Dec As Double
    ''' <summary>
    ''' Tot is stored as supplied or as read from the row; nothing in this class sums Jan through
    ''' Dec into it, so it can differ from the monthly total.
    ''' </summary>
    Private PVT_Tot As Double
    Private PVT_TaxByEmployer As Double
    Public Sub New()
        ' 18 equals FieldCount and the number of positions 0 to 17 handled by the position-based
        ' overrides.
        MyBase.New(18)
        PVT_AssesseeID = 0
        PVT_HeadId = 0
        PVT_StartDate = ""
        PVT_EndDate = ""
        PVT_Jan = 0
        PVT_Feb = 0
        PVT_Mar = 0
        PVT_Apr = 0
        PVT_May = 0
        PVT_Jun = 0
        PVT_Jul = 0
        PVT_Aug = 0
        PVT_Sep = 0
        PVT_Oct = 0
        PVT_Nov = 0
        PVT_Dec = 0
        PVT_Tot = 0
        PVT_TaxByEmployer = 0
    End Sub
    ''' <summary>
    ''' Arguments follow the Pvt_Position order, and because all twelve months share the Double
    ''' type, a call that swaps two months still compiles and stores each value in the other month's
    ''' field.
    ''' </summary>
    Public Sub New(ByVal PMT_AssesseeID As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_StartDate As String, ByVal PMT_EndDate As String, ByVal PMT_Jan As Double, ByVal PMT_Feb As Double, ByVal PMT_Mar As Double, ByVal PMT_Apr As Double, ByVal PMT_May As Double, ByVal PMT_Jun As Double, ByVal PMT_Jul As Double, ByVal PMT_Aug As Double, ByVal PMT_Sep As Double, ByVal PMT_Oct As Double, ByVal PMT_Nov As Double, ByVal PMT_Dec As Double, ByVal PMT_Tot As Double, ByVal PMT_TaxByEmployer As Double)
        MyBase.New(18)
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
        PVT_TaxByEmployer = PMT_TaxByEmployer
    End Sub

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

    Public Property TaxByEmployer() As Double
        Get
            Return PVT_TaxByEmployer
        End Get
        Set(ByVal Value As Double)
            PVT_TaxByEmployer = Value
        End Set
    End Property

    Public Function Value(ByVal FieldName As String) As Object
        ' Upper-casing the name makes the lookup ignore case, so "taxbyemployer" finds
        ' PVT_TaxByEmployer; a Nothing name throws on ToUpper.
        Select Case FieldName.ToUpper
            Case "ASSESSEEID"
                Value = PVT_AssesseeID
            Case "HEADID"
                Value = PVT_HeadId
            Case "STARTDATE"
                ' The date fields come back as their stored strings, so callers of Value receive
                ' an Integer, a String or a Double depending on the name.
                Value = PVT_StartDate
            Case "ENDDATE"
                Value = PVT_EndDate
            Case "JAN"
                Value = PVT_Jan
            Case "FEB"
                Value = PVT_Feb
            Case "MAR"
                Value = PVT_Mar
            Case "APR"
                Value = PVT_Apr
            Case "MAY"
                Value = PVT_May
            Case "JUN"
                Value = PVT_Jun
            Case "JUL"
                Value = PVT_Jul
            Case "AUG"
                Value = PVT_Aug
            Case "SEP"
                Value = PVT_Sep
            Case "OCT"
                Value = PVT_Oct
            Case "NOV"
                Value = PVT_Nov
            Case "DEC"
                Value = PVT_Dec
            Case "TOT"
                Value = PVT_Tot
            Case "TAXBYEMPLOYER"
                Value = PVT_TaxByEmployer
            Case Else
                ' A name not listed returns an empty String, including "DECC", even though
                ' DataSetToEntity may read December from a column of that name.
                Value = ""
        End Select
    End Function

    Public Overrides Function CurrObjVal() As Object
        ' Position 0 gives AssesseeID, 4 gives Jan and 15 gives Dec, so month m (1 to 12) sits at
        ' position m plus 3; positions 16 and 17 follow with Tot and TaxByEmployer.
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
                CurrObjVal = PVT_Feb
            Case 6
                CurrObjVal = PVT_Mar
            Case 7
                CurrObjVal = PVT_Apr
            Case 8
                CurrObjVal = PVT_May
            Case 9
                CurrObjVal = PVT_Jun
            Case 10
                CurrObjVal = PVT_Jul
            Case 11
                CurrObjVal = PVT_Aug
            Case 12
                CurrObjVal = PVT_Sep
            Case 13
                CurrObjVal = PVT_Oct
            Case 14
                CurrObjVal = PVT_Nov
            Case 15
                CurrObjVal = PVT_Dec
            Case 16
                CurrObjVal = PVT_Tot
            Case 17
                CurrObjVal = PVT_TaxByEmployer
            Case Else
                ' Positions outside 0 to 17 return an empty String.
                CurrObjVal = ""
        End Select
    End Function
    Public Overrides Function GetObjName() As Object
        ' Each name here is also the DataRow column that DataSetToEntity reads for that position,
        ' except that December may be read from a Decc column instead of Dec.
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
                GetObjName = "Feb"
            Case 6
                GetObjName = "Mar"
            Case 7
                GetObjName = "Apr"
            Case 8
                GetObjName = "May"
            Case 9
                GetObjName = "Jun"
            Case 10
                GetObjName = "Jul"
            Case 11
                GetObjName = "Aug"
            Case 12
                GetObjName = "Sep"
            Case 13
                GetObjName = "Oct"
            Case 14
                GetObjName = "Nov"
            Case 15
                GetObjName = "Dec"
            Case 16
                GetObjName = "Tot"
            Case 17
                GetObjName = "TaxByEmployer"
            Case Else
                GetObjName = ""
        End Select
    End Function

    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        ' The reported OLE DB types do not follow the .NET field types: the Integer ids and all
        ' Double amounts are reported as Decimal, and the two String dates as Date. With no Case
        ' Else, a position past 17 reaches End Function without a Return and gets the enum's
        ' default value 0, which is OleDbType.Empty.
        Select Case Pvt_Position
            Case 0
                Return Data.OleDb.OleDbType.Decimal
            Case 1
                Return Data.OleDb.OleDbType.Decimal
            Case 2
                Return Data.OleDb.OleDbType.Date
            Case 3
                Return Data.OleDb.OleDbType.Date
            Case 4
                Return Data.OleDb.OleDbType.Decimal
            Case 5
                Return Data.OleDb.OleDbType.Decimal
            Case 6
                Return Data.OleDb.OleDbType.Decimal
            Case 7
                Return Data.OleDb.OleDbType.Decimal
            Case 8
                Return Data.OleDb.OleDbType.Decimal
            Case 9
                Return Data.OleDb.OleDbType.Decimal
            Case 10
                Return Data.OleDb.OleDbType.Decimal
            Case 11
                Return Data.OleDb.OleDbType.Decimal
            Case 12
                Return Data.OleDb.OleDbType.Decimal
            Case 13
                Return Data.OleDb.OleDbType.Decimal
            Case 14
                Return Data.OleDb.OleDbType.Decimal
            Case 15
                Return Data.OleDb.OleDbType.Decimal
            Case 16
                Return Data.OleDb.OleDbType.Decimal
            Case 17
                Return Data.OleDb.OleDbType.Decimal
        End Select
    End Function

    ''' <summary>
    ''' Kept equal to the highest position handled plus one, here 18, and to the count passed to the
    ''' base constructor.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 18
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Every column is read inside its own Try, so a missing column, a failed lookup or an
    ''' overflowing conversion affects only that one field, which keeps its earlier value, while
    ''' later columns are still read.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val returns a Double that is narrowed into the Integer field with ties rounded to
            ' the nearest even number, so "12.5" stores 12 and "13.5" stores 14; a value beyond
            ' the Integer range throws, the exception is caught, and the field is left unchanged.
            PVT_AssesseeID = Val(mdl_Functions.NullCheckString(dr.Item("AssesseeID")))
        Catch ex As Exception
        End Try

        Try
            PVT_HeadId = Val(mdl_Functions.NullCheckString(dr.Item("HeadId")))
        Catch ex As Exception
        End Try

        Try
            ' The date columns skip Val and keep the text that NullCheckString returns, so the
            ' stored format is whatever that conversion gives for the column's value.
            PVT_StartDate = mdl_Functions.NullCheckString(dr.Item("StartDate"))
        Catch ex As Exception
        End Try

        Try
            PVT_EndDate = mdl_Functions.NullCheckString(dr.Item("EndDate"))
        Catch ex As Exception
        End Try

        Try
            ' Month amounts go through Val, which reads only the leading number, so "250.75" gives
            ' 250.75, "100x" gives 100 and an empty string gives 0.
            PVT_Jan = Val(mdl_Functions.NullCheckString(dr.Item("Jan")))
        Catch ex As Exception
        End Try

        Try
            PVT_Feb = Val(mdl_Functions.NullCheckString(dr.Item("Feb")))
        Catch ex As Exception
        End Try

        Try
            PVT_Mar = Val(mdl_Functions.NullCheckString(dr.Item("Mar")))
        Catch ex As Exception
        End Try

        Try
            PVT_Apr = Val(mdl_Functions.NullCheckString(dr.Item("Apr")))
        Catch ex As Exception
        End Try

        Try
            PVT_May = Val(mdl_Functions.NullCheckString(dr.Item("May")))
        Catch ex As Exception
        End Try

        Try
            PVT_Jun = Val(mdl_Functions.NullCheckString(dr.Item("Jun")))
        Catch ex As Exception
        End Try

        Try
            PVT_Jul = Val(mdl_Functions.NullCheckString(dr.Item("Jul")))
        Catch ex As Exception
        End Try

        Try
            PVT_Aug = Val(mdl_Functions.NullCheckString(dr.Item("Aug")))
        Catch ex As Exception
        End Try

        Try
            PVT_Sep = Val(mdl_Functions.NullCheckString(dr.Item("Sep")))
        Catch ex As Exception
        End Try

        Try
            PVT_Oct = Val(mdl_Functions.NullCheckString(dr.Item("Oct")))
        Catch ex As Exception
        End Try

        Try
            PVT_Nov = Val(mdl_Functions.NullCheckString(dr.Item("Nov")))
        Catch ex As Exception
        End Try

        Try
            ' The December value is read from a Dec column when the table has one and from a Decc
            ' column otherwise, so rows using either naming load into PVT_Dec; if neither column
            ' exists, the lookup throws and the field keeps its value.
            PVT_Dec = Val(mdl_Functions.NullCheckString(dr.Item(If(dr.Table.Columns.Contains("Dec"), "Dec", "Decc"))))
        Catch ex As Exception
        End Try

        Try
            PVT_Tot = Val(mdl_Functions.NullCheckString(dr.Item("Tot")))
        Catch ex As Exception
        End Try

        Try
            ' As with every column here, an empty string becomes 0 through Val, whereas a missing
            ' TaxByEmployer column leaves the field at its previous value, which is 0 only on a
            ' freshly constructed object.
            PVT_TaxByEmployer = Val(mdl_Functions.NullCheckString(dr.Item("TaxByEmployer")))
        Catch ex As Exception
        End Try
    End Sub
End Class
