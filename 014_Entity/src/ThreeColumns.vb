''' <summary>
''' Holds one row of 31 values: two integer identifiers, a start and end date, twelve monthly Rec
''' amounts with a TotRec total, twelve monthly Util amounts with a TotUtil total, and a Taxable
''' amount. A row is filled through the full constructor, through the property setters, or from a
''' DataRow by DataSetToEntity, which looks up each column by the same name as its property. Values
''' are read back either by name through Value, or by position through CurrObjVal, GetObjName and
''' CurrObjOleDataType, which all switch on the inherited Pvt_Position. Those three methods use one
''' shared order, 0 to 30, which is also the constructor's parameter order; FieldCount and both base
''' constructor calls use the matching count of 31. TotRec, TotUtil and Taxable are stored exactly
''' as given and are never computed from the monthly fields.
''' </summary>
<Serializable()> _
Public Class ThreeColumns
    Inherits Entity_BaseClass

    ''' <summary>
    ''' Both identifiers start at 0 until a constructor, a setter or DataSetToEntity assigns them.
    ''' </summary>
    Private PVT_AssesseeID As Int32 = 0
    Private PVT_HeadId As Int32 = 0
    ''' <summary>
    ''' The string literal is converted to a Date at run time using the current culture's date
    ''' order, so the month and day of this default depend on that culture; EndDate starts with the
    ''' same value.
    ''' </summary>
    Private PVT_StartDate As Date = "1/4/1900"
    Private PVT_EndDate As Date = "1/4/1900"
    ''' <summary>
    ''' JanRec through DecRec are independent monthly amounts, and TotRec is a separate stored
    ''' value, so changing one month does not change the total.
    ''' </summary>
    Private PVT_JanRec As Double = 0
    Private PVT_FebRec As Double = 0
    Private PVT_MarRec As Double = 0
    Private PVT_AprRec As Double = 0
    Private PVT_MayRec As Double = 0
    Private PVT_JunRec As Double = 0
    Private PVT_JulRec As Double = 0
    Private PVT_AugRec As Double = 0
    Private PVT_SepRec As Double = 0
    Private PVT_OctRec As Double = 0
    Private PVT_NovRec As Double = 0
    Private PVT_DecRec As Double = 0
    Private PVT_TotRec As Double = 0
    ''' <summary>
    ''' The Util group follows the same pattern as the Rec group: twelve months and then a TotUtil
    ''' total that is not recalculated.
    ''' </summary>
    Private PVT_JanUtil As Double = 0
    Private PVT_FebUtil As Double = 0
    Private PVT_MarUtil As Double = 0
    Private PVT_AprUtil As Double = 0
    Private PVT_MayUtil As Double = 0
    Private PVT_JunUtil As Double = 0
    Private PVT_JulUtil As Double = 0
    Private PVT_AugUtil As Double = 0
    Private PVT_SepUtil As Double = 0
    Private PVT_OctUtil As Double = 0
    Private PVT_NovUtil As Double = 0
    Private PVT_DecUtil As Double = 0
    Private PVT_TotUtil As Double = 0
    ''' <summary>
    ''' Taxable is the last value, at position 30, and it is not derived from any of the Rec or Util
    ''' fields.
    ''' </summary>
    Private PVT_Taxable As Double = 0


   
    ''' <summary>
    ''' Leaves every field at its declared default. It passes 31 to the base, the same count that
    ''' FieldCount returns and the same number of positions the Select Case methods handle.
    ''' </summary>
    Public Sub New()
        MyBase.New(31)

    End Sub

    ''' <summary>
    ''' The arguments follow the positional order 0 to 30 exactly. Because 29 of them are Doubles,
    ''' putting two amounts in the wrong order still compiles and stores each value in the wrong
    ''' month.
    ''' </summary>
    Public Sub New(ByVal PMT_AssesseeID As Int32, ByVal PMT_HeadId As Int32, ByVal PMT_StartDate As Date, ByVal PMT_EndDate As Date, ByVal PMT_JanRec As Double, ByVal PMT_FebRec As Double, ByVal PMT_MarRec As Double, ByVal PMT_AprRec As Double, ByVal PMT_MayRec As Double, ByVal PMT_JunRec As Double, ByVal PMT_JulRec As Double, ByVal PMT_AugRec As Double, ByVal PMT_SepRec As Double, ByVal PMT_OctRec As Double, ByVal PMT_NovRec As Double, ByVal PMT_DecRec As Double, ByVal PMT_TotRec As Double, ByVal PMT_JanUtil As Double, ByVal PMT_FebUtil As Double, ByVal PMT_MarUtil As Double, ByVal PMT_AprUtil As Double, ByVal PMT_MayUtil As Double, ByVal PMT_JunUtil As Double, ByVal PMT_JulUtil As Double, ByVal PMT_AugUtil As Double, ByVal PMT_SepUtil As Double, ByVal PMT_OctUtil As Double, ByVal PMT_NovUtil As Double, ByVal PMT_DecUtil As Double, ByVal PMT_TotUtil As Double, ByVal PMT_Taxable As Double )
        ' Uses the same count as the parameterless constructor, so objects built either way report
        ' the same size to the base.
        MyBase.New(31)
        PVT_AssesseeID = PMT_AssesseeID
        PVT_HeadId = PMT_HeadId
        PVT_StartDate = PMT_StartDate
        PVT_EndDate = PMT_EndDate
        PVT_JanRec = PMT_JanRec
        PVT_FebRec = PMT_FebRec
        PVT_MarRec = PMT_MarRec
        PVT_AprRec = PMT_AprRec
        PVT_MayRec = PMT_MayRec
        PVT_JunRec = PMT_JunRec
        PVT_JulRec = PMT_JulRec
        PVT_AugRec = PMT_AugRec
        PVT_SepRec = PMT_SepRec
        PVT_OctRec = PMT_OctRec
        PVT_NovRec = PMT_NovRec
        PVT_DecRec = PMT_DecRec
        PVT_TotRec = PMT_TotRec
        PVT_JanUtil = PMT_JanUtil
        PVT_FebUtil = PMT_FebUtil
        PVT_MarUtil = PMT_MarUtil
        PVT_AprUtil = PMT_AprUtil
        PVT_MayUtil = PMT_MayUtil
        PVT_JunUtil = PMT_JunUtil
        PVT_JulUtil = PMT_JulUtil
        PVT_AugUtil = PMT_AugUtil
        PVT_SepUtil = PMT_SepUtil
        PVT_OctUtil = PMT_OctUtil
        PVT_NovUtil = PMT_NovUtil
        PVT_DecUtil = PMT_DecUtil
        PVT_TotUtil = PMT_TotUtil
        PVT_Taxable = PMT_Taxable
    End Sub


	Public Property AssesseeID() As Int32
		Get
			Return PVT_AssesseeID
		End Get
		Set(ByVal Value As Int32)
			PVT_AssesseeID = Value
		End Set
	End Property

	Public Property HeadId() As Int32
		Get
			Return PVT_HeadId
		End Get
		Set(ByVal Value As Int32)
			PVT_HeadId = Value
		End Set
	End Property

	Public Property StartDate() As Date
		Get
			Return PVT_StartDate
		End Get
		Set(ByVal Value As Date)
			PVT_StartDate = Value
		End Set
	End Property

	Public Property EndDate() As Date
		Get
			Return PVT_EndDate
		End Get
		Set(ByVal Value As Date)
			PVT_EndDate = Value
		End Set
	End Property

	Public Property JanRec() As Double
		Get
			Return PVT_JanRec
		End Get
		Set(ByVal Value As Double)
			PVT_JanRec = Value
		End Set
	End Property

	Public Property FebRec() As Double
		Get
			Return PVT_FebRec
		End Get
		Set(ByVal Value As Double)
			PVT_FebRec = Value
		End Set
	End Property

	Public Property MarRec() As Double
		Get
			Return PVT_MarRec
		End Get
		Set(ByVal Value As Double)
			PVT_MarRec = Value
		End Set
	End Property

	Public Property AprRec() As Double
		Get
			Return PVT_AprRec
		End Get
		Set(ByVal Value As Double)
			PVT_AprRec = Value
		End Set
	End Property

	Public Property MayRec() As Double
		Get
			Return PVT_MayRec
		End Get
		Set(ByVal Value As Double)
			PVT_MayRec = Value
		End Set
	End Property

	Public Property JunRec() As Double
		Get
			Return PVT_JunRec
		End Get
		Set(ByVal Value As Double)
			PVT_JunRec = Value
		End Set
	End Property

	Public Property JulRec() As Double
		Get
			Return PVT_JulRec
		End Get
		Set(ByVal Value As Double)
			PVT_JulRec = Value
		End Set
	End Property

	Public Property AugRec() As Double
		Get
			Return PVT_AugRec
		End Get
		Set(ByVal Value As Double)
			PVT_AugRec = Value
		End Set
	End Property

	Public Property SepRec() As Double
		Get
			Return PVT_SepRec
		End Get
		Set(ByVal Value As Double)
			PVT_SepRec = Value
		End Set
	End Property

	Public Property OctRec() As Double
		Get
			Return PVT_OctRec
		End Get
		Set(ByVal Value As Double)
			PVT_OctRec = Value
		End Set
	End Property

	Public Property NovRec() As Double
		Get
			Return PVT_NovRec
		End Get
		Set(ByVal Value As Double)
			PVT_NovRec = Value
		End Set
	End Property

	Public Property DecRec() As Double
		Get
			Return PVT_DecRec
		End Get
		Set(ByVal Value As Double)
			PVT_DecRec = Value
		End Set
	End Property

	''' <summary>
	''' The getter returns whatever was last stored; it does not add JanRec through DecRec.
	''' </summary>
	Public Property TotRec() As Double
		Get
			Return PVT_TotRec
		End Get
		Set(ByVal Value As Double)
			PVT_TotRec = Value
		End Set
	End Property

	Public Property JanUtil() As Double
		Get
			Return PVT_JanUtil
		End Get
		Set(ByVal Value As Double)
			PVT_JanUtil = Value
		End Set
	End Property

	Public Property FebUtil() As Double
		Get
			Return PVT_FebUtil
		End Get
		Set(ByVal Value As Double)
			PVT_FebUtil = Value
		End Set
	End Property

	Public Property MarUtil() As Double
		Get
			Return PVT_MarUtil
		End Get
		Set(ByVal Value As Double)
			PVT_MarUtil = Value
		End Set
	End Property

	Public Property AprUtil() As Double
		Get
			Return PVT_AprUtil
		End Get
		Set(ByVal Value As Double)
			PVT_AprUtil = Value
		End Set
	End Property

	Public Property MayUtil() As Double
		Get
			Return PVT_MayUtil
		End Get
		Set(ByVal Value As Double)
			PVT_MayUtil = Value
		End Set
	End Property

	Public Property JunUtil() As Double
		Get
			Return PVT_JunUtil
		End Get
		Set(ByVal Value As Double)
			PVT_JunUtil = Value
		End Set
	End Property

	Public Property JulUtil() As Double
		Get
			Return PVT_JulUtil
		End Get
		Set(ByVal Value As Double)
			PVT_JulUtil = Value
		End Set
	End Property

	Public Property AugUtil() As Double
		Get
			Return PVT_AugUtil
		End Get
		Set(ByVal Value As Double)
			PVT_AugUtil = Value
		End Set
	End Property

	Public Property SepUtil() As Double
		Get
			Return PVT_SepUtil
		End Get
		Set(ByVal Value As Double)
			PVT_SepUtil = Value
		End Set
	End Property

	Public Property OctUtil() As Double
		Get
			Return PVT_OctUtil
		End Get
		Set(ByVal Value As Double)
			PVT_OctUtil = Value
		End Set
	End Property

	Public Property NovUtil() As Double
		Get
			Return PVT_NovUtil
		End Get
		Set(ByVal Value As Double)
			PVT_NovUtil = Value
		End Set
	End Property

	Public Property DecUtil() As Double
		Get
			Return PVT_DecUtil
		End Get
		Set(ByVal Value As Double)
			PVT_DecUtil = Value
		End Set
	End Property

	''' <summary>
	''' Like TotRec, this total is only a stored value and follows no change to the monthly Util
	''' properties.
	''' </summary>
	Public Property TotUtil() As Double
		Get
			Return PVT_TotUtil
		End Get
		Set(ByVal Value As Double)
			PVT_TotUtil = Value
		End Set
	End Property

	''' <summary>
	''' Taxable can be set independently of both totals; nothing here checks it against them.
	''' </summary>
	Public Property Taxable() As Double
		Get
			Return PVT_Taxable
		End Get
		Set(ByVal Value As Double)
			PVT_Taxable = Value
		End Set
	End Property

    ''' <summary>
    ''' Looks up a field by name, returning its value boxed as Object. For example, Value("janrec")
    ''' becomes "JANREC", matches the JanRec case, and returns that Double.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object

        ' Uppercasing the name makes the match ignore case, so any name returned by GetObjName
        ' works here. A Nothing argument fails at ToUpper before any case is tested.
        Select Case FieldName.ToUpper

            Case "ASSESSEEID"
                Return PVT_AssesseeID
            Case "HEADID"
                Return PVT_HeadId
            Case "STARTDATE"
                Return PVT_StartDate
            Case "ENDDATE"
                Return PVT_EndDate
            Case "JANREC"
                Return PVT_JanRec
            Case "FEBREC"
                Return PVT_FebRec
            Case "MARREC"
                Return PVT_MarRec
            Case "APRREC"
                Return PVT_AprRec
            Case "MAYREC"
                Return PVT_MayRec
            Case "JUNREC"
                Return PVT_JunRec
            Case "JULREC"
                Return PVT_JulRec
            Case "AUGREC"
                Return PVT_AugRec
            Case "SEPREC"
                Return PVT_SepRec
            Case "OCTREC"
                Return PVT_OctRec
            Case "NOVREC"
                Return PVT_NovRec
            Case "DECREC"
                Return PVT_DecRec
            Case "TOTREC"
                Return PVT_TotRec
            Case "JANUTIL"
                Return PVT_JanUtil
            Case "FEBUTIL"
                Return PVT_FebUtil
            Case "MARUTIL"
                Return PVT_MarUtil
            Case "APRUTIL"
                Return PVT_AprUtil
            Case "MAYUTIL"
                Return PVT_MayUtil
            Case "JUNUTIL"
                Return PVT_JunUtil
            Case "JULUTIL"
                Return PVT_JulUtil
            Case "AUGUTIL"
                Return PVT_AugUtil
            Case "SEPUTIL"
                Return PVT_SepUtil
            Case "OCTUTIL"
                Return PVT_OctUtil
            Case "NOVUTIL"
                Return PVT_NovUtil
            Case "DECUTIL"
                Return PVT_DecUtil
            Case "TOTUTIL"
                Return PVT_TotUtil
            Case "TAXABLE"
                Return PVT_Taxable
            ' An unrecognised name does not raise an error but gives back a String, so callers
            ' that expect a number or a date must allow for it.
            Case Else
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Returns the value at the inherited Pvt_Position cursor. The case numbers must stay in step
    ''' with GetObjName and CurrObjOleDataType; for example, position 17 gives JanUtil here,
    ''' "JanUtil" there, and Decimal in the type method.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object

        Select Case Pvt_Position
            Case 0
                Return PVT_AssesseeID
            Case 1
                Return PVT_HeadId
            Case 2
                ' Positions 2 and 3 are the only ones that return Date values; all the others
                ' return numbers.
                Return PVT_StartDate
            Case 3
                Return PVT_EndDate
            Case 4
                Return PVT_JanRec
            Case 5
                Return PVT_FebRec
            Case 6
                Return PVT_MarRec
            Case 7
                Return PVT_AprRec
            Case 8
                Return PVT_MayRec
            Case 9
                Return PVT_JunRec
            Case 10
                Return PVT_JulRec
            Case 11
                Return PVT_AugRec
            Case 12
                Return PVT_SepRec
            Case 13
                Return PVT_OctRec
            Case 14
                Return PVT_NovRec
            Case 15
                Return PVT_DecRec
            Case 16
                Return PVT_TotRec
            Case 17
                Return PVT_JanUtil
            Case 18
                Return PVT_FebUtil
            Case 19
                Return PVT_MarUtil
            Case 20
                Return PVT_AprUtil
            Case 21
                Return PVT_MayUtil
            Case 22
                Return PVT_JunUtil
            Case 23
                Return PVT_JulUtil
            Case 24
                Return PVT_AugUtil
            Case 25
                Return PVT_SepUtil
            Case 26
                Return PVT_OctUtil
            Case 27
                Return PVT_NovUtil
            Case 28
                Return PVT_DecUtil
            Case 29
                Return PVT_TotUtil
            Case 30
                Return PVT_Taxable
            ' Any position outside 0 to 30, including a negative one, gives back a String instead
            ' of a field value.
            Case Else
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Gives the field name for the current position, in the same mixed case used for the DataRow
    ''' columns in DataSetToEntity. Value accepts these names because it uppercases its argument.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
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
                Return "JanRec"
            Case 5
                Return "FebRec"
            Case 6
                Return "MarRec"
            Case 7
                Return "AprRec"
            Case 8
                Return "MayRec"
            Case 9
                Return "JunRec"
            Case 10
                Return "JulRec"
            Case 11
                Return "AugRec"
            Case 12
                Return "SepRec"
            Case 13
                Return "OctRec"
            Case 14
                Return "NovRec"
            Case 15
                Return "DecRec"
            Case 16
                Return "TotRec"
            Case 17
                Return "JanUtil"
            Case 18
                Return "FebUtil"
            Case 19
                Return "MarUtil"
            Case 20
                Return "AprUtil"
            Case 21
                Return "MayUtil"
            Case 22
                Return "JunUtil"
            Case 23
                Return "JulUtil"
            Case 24
                Return "AugUtil"
            Case 25
                Return "SepUtil"
            Case 26
                Return "OctUtil"
            Case 27
                Return "NovUtil"
            Case 28
                Return "DecUtil"
            Case 29
                Return "TotUtil"
            Case 30
                Return "Taxable"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Gives the OLE DB parameter type for the current position. The Int32 identifiers and the
    ''' Double amounts are all declared Decimal, and only the two dates are declared Date.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Pvt_Position

            Case 0
                ' Although AssesseeID is held as Int32, it is typed Decimal here, the same as
                ' HeadId and every amount.
                Return OleDb.OleDbType.Decimal
            Case 1
                Return OleDb.OleDbType.Decimal
            Case 2
                ' Date is returned only for positions 2 and 3, which hold StartDate and EndDate in
                ' CurrObjVal.
                Return OleDb.OleDbType.Date
            Case 3
                Return OleDb.OleDbType.Date
            Case 4
                Return OleDb.OleDbType.Decimal
            Case 5
                Return OleDb.OleDbType.Decimal
            Case 6
                Return OleDb.OleDbType.Decimal
            Case 7
                Return OleDb.OleDbType.Decimal
            Case 8
                Return OleDb.OleDbType.Decimal
            Case 9
                Return OleDb.OleDbType.Decimal
            Case 10
                Return OleDb.OleDbType.Decimal
            Case 11
                Return OleDb.OleDbType.Decimal
            Case 12
                Return OleDb.OleDbType.Decimal
            Case 13
                Return OleDb.OleDbType.Decimal
            Case 14
                Return OleDb.OleDbType.Decimal
            Case 15
                Return OleDb.OleDbType.Decimal
            Case 16
                Return OleDb.OleDbType.Decimal
            Case 17
                Return OleDb.OleDbType.Decimal
            Case 18
                Return OleDb.OleDbType.Decimal
            Case 19
                Return OleDb.OleDbType.Decimal
            Case 20
                Return OleDb.OleDbType.Decimal
            Case 21
                Return OleDb.OleDbType.Decimal
            Case 22
                Return OleDb.OleDbType.Decimal
            Case 23
                Return OleDb.OleDbType.Decimal
            Case 24
                Return OleDb.OleDbType.Decimal
            Case 25
                Return OleDb.OleDbType.Decimal
            Case 26
                Return OleDb.OleDbType.Decimal
            Case 27
                Return OleDb.OleDbType.Decimal
            Case 28
                Return OleDb.OleDbType.Decimal
            Case 29
                Return OleDb.OleDbType.Decimal
            Case 30
                Return OleDb.OleDbType.Decimal
            Case Else
                Return ""

        End Select
 
    End Function
 
    ''' <summary>
    ''' The fixed 31 covers positions 0 to 30. It must change together with the base constructor
    ''' argument and the three Select Case methods whenever a field is added or removed.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 31
        Catch ex As Exception
            Return 0
        End Try

    End Function

	''' <summary>
	''' Copies one row into the fields by column name. Each column has its own Try, so a missing
	''' column or a failed conversion leaves only that field with its earlier value and the
	''' remaining columns are still read.
	''' </summary>
	Public Sub DataSetToEntity(ByVal dr As System.Data.DataRow)

        Try
            ' Val gives a Double, and assigning it to an Int32 rounds to the nearest even number,
            ' so "6.5" stores 6 and "7.5" stores 8. A result too large for Int32 throws and is
            ' caught, which leaves the old value.
            PVT_AssesseeID = Val(NullCheckString(dr("AssesseeID")))
        Catch ex As Exception

        End Try
        Try
            PVT_HeadId = Val(NullCheckString(dr("HeadId")))
        Catch ex As Exception

        End Try
        Try
            ' Dates skip Val and use NullCheckDate directly; if that call throws, the field keeps
            ' its earlier date.
            PVT_StartDate = NullCheckDate(dr("StartDate"))
        Catch ex As Exception

        End Try
        Try
            PVT_EndDate = NullCheckDate(dr("EndDate"))
        Catch ex As Exception

        End Try
        ' Val reads only the leading numeric part of the text and stops at the first character it
        ' cannot use, so "1,250.00" yields 1 and "300abc" yields 300.
        Try
            PVT_JanRec = Val(NullCheckString(dr("JanRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_FebRec = Val(NullCheckString(dr("FebRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_MarRec = Val(NullCheckString(dr("MarRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_AprRec = Val(NullCheckString(dr("AprRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_MayRec = Val(NullCheckString(dr("MayRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_JunRec = Val(NullCheckString(dr("JunRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_JulRec = Val(NullCheckString(dr("JulRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_AugRec = Val(NullCheckString(dr("AugRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_SepRec = Val(NullCheckString(dr("SepRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_OctRec = Val(NullCheckString(dr("OctRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_NovRec = Val(NullCheckString(dr("NovRec")))
        Catch ex As Exception

        End Try
        Try
            PVT_DecRec = Val(NullCheckString(dr("DecRec")))
        Catch ex As Exception

        End Try
        ' The total is read from its own column instead of being summed from the monthly columns
        ' read above.
        Try
            PVT_TotRec = Val(NullCheckString(dr("TotRec")))
        Catch ex As Exception

        End Try
        Try
            ' The Util columns are read the same way as the Rec columns, with the same Val
            ' parsing.
            PVT_JanUtil = Val(NullCheckString(dr("JanUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_FebUtil = Val(NullCheckString(dr("FebUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_MarUtil = Val(NullCheckString(dr("MarUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_AprUtil = Val(NullCheckString(dr("AprUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_MayUtil = Val(NullCheckString(dr("MayUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_JunUtil = Val(NullCheckString(dr("JunUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_JulUtil = Val(NullCheckString(dr("JulUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_AugUtil = Val(NullCheckString(dr("AugUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_SepUtil = Val(NullCheckString(dr("SepUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_OctUtil = Val(NullCheckString(dr("OctUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_NovUtil = Val(NullCheckString(dr("NovUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_DecUtil = Val(NullCheckString(dr("DecUtil")))
        Catch ex As Exception

        End Try
        Try
            PVT_TotUtil = Val(NullCheckString(dr("TotUtil")))
        Catch ex As Exception

        End Try
        Try
            ' Taxable is the last column read. Since no failure is passed back to the caller, a
            ' row that has none of these columns leaves the object completely unchanged.
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception

        End Try

    End Sub

End Class
