''' <summary>
''' Holds one record of 43 values and moves them between a DataRow and the position-based access
''' inherited from Entity_BaseClass. The 43 values are two integer keys, a start date and an end
''' date, twelve monthly Rec amounts plus TotRec, twelve monthly Util amounts plus TotUtil, twelve
''' monthly MetroCity flags, and Taxable. Values come in through either constructor, the property
''' setters, or DataSetToEntity, which reads DataRow columns by name. They go out through the typed
''' properties, the name-keyed Value lookup, or CurrObjVal, GetObjName and CurrObjOleDataType, which
''' all switch on the inherited Pvt_Position and so share one fixed column order. Keep that order,
''' the count 43, and the column names in DataSetToEntity in step whenever a field is added or
''' removed.
''' </summary>
<Serializable()> _
Public Class HRAMonthly  : Inherits Entity_BaseClass
	''' <summary>
	''' The parameterless constructor sets nothing itself, so every field keeps its declared
	''' default: zero for numbers, False for flags, and the parsed default date for StartDate and
	''' EndDate. Callers can then fill the object through properties or DataSetToEntity.
	''' </summary>
	Public Sub New ()	
	' 43 is the same count that FieldCount returns, and it matches the positions 0 through 42
	' handled by the three position-keyed functions below. If a field is added, this value must
	' grow with them.
	MyBase.New (43)
	End Sub
	''' <summary>
	''' The parameters are listed in exactly the position order used by CurrObjVal, GetObjName and
	''' CurrObjOleDataType: AssesseeID is 0, the twelve Rec values run 4 to 15, TotRec is 16, Util
	''' runs 17 to 29, MetroCity runs 30 to 41, and Taxable is 42. Values are stored as given, with
	''' no range or date-order checks.
	''' </summary>
	Public Sub New (ByVal PMT_AssesseeID As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_StartDate As Date, ByVal PMT_EndDate As Date, ByVal PMT_JanRec As Double, ByVal PMT_FebRec As Double, ByVal PMT_MarRec As Double, ByVal PMT_AprRec As Double, ByVal PMT_MayRec As Double, ByVal PMT_JunRec As Double, ByVal PMT_JulRec As Double, ByVal PMT_AugRec As Double, ByVal PMT_SepRec As Double, ByVal PMT_OctRec As Double, ByVal PMT_NovRec As Double, ByVal PMT_DecRec As Double, ByVal PMT_TotRec As Double, ByVal PMT_JanUtil As Double, ByVal PMT_FebUtil As Double, ByVal PMT_MarUtil As Double, ByVal PMT_AprUtil As Double, ByVal PMT_MayUtil As Double, ByVal PMT_JunUtil As Double, ByVal PMT_JulUtil As Double, ByVal PMT_AugUtil As Double, ByVal PMT_SepUtil As Double, ByVal PMT_OctUtil As Double, ByVal PMT_NovUtil As Double, ByVal PMT_DecUtil As Double, ByVal PMT_TotUtil As Double, ByVal PMT_JanMetroCity As Boolean, ByVal PMT_FebMetroCity As Boolean, ByVal PMT_MarMetroCity As Boolean, ByVal PMT_AprMetroCity As Boolean, ByVal PMT_MayMetroCity As Boolean, ByVal PMT_JunMetroCity As Boolean, ByVal PMT_JulMetroCity As Boolean, ByVal PMT_AugMetroCity As Boolean, ByVal PMT_SepMetroCity As Boolean, ByVal PMT_OctMetroCity As Boolean, ByVal PMT_NovMetroCity As Boolean, ByVal PMT_DecMetroCity As Boolean, ByVal PMT_Taxable As Double)
	MyBase.New (43)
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
	' TotRec is stored as passed and is not derived from the twelve monthly Rec values. The same
	' holds for TotUtil, so a caller that changes a month must update the total itself.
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
	PVT_JanMetroCity = PMT_JanMetroCity
	PVT_FebMetroCity = PMT_FebMetroCity
	PVT_MarMetroCity = PMT_MarMetroCity
	PVT_AprMetroCity = PMT_AprMetroCity
	PVT_MayMetroCity = PMT_MayMetroCity
	PVT_JunMetroCity = PMT_JunMetroCity
	PVT_JulMetroCity = PMT_JulMetroCity
	PVT_AugMetroCity = PMT_AugMetroCity
	PVT_SepMetroCity = PMT_SepMetroCity
	PVT_OctMetroCity = PMT_OctMetroCity
	PVT_NovMetroCity = PMT_NovMetroCity
	PVT_DecMetroCity = PMT_DecMetroCity
	PVT_Taxable = PMT_Taxable
	End Sub
	
	''' <summary>
	''' These backing fields hold the state read by every accessor below. Their initialisers are the
	''' values an instance reports until a constructor, setter or DataSetToEntity overwrites them.
	''' </summary>
	Private PVT_AssesseeID As Integer = 0
	Private PVT_HeadId As Integer = 0
	''' <summary>
	''' The string literal is converted to a Date by Visual Basic's implicit string-to-date
	''' conversion when the instance is created. That conversion reads the day and month order from
	''' the current culture, so the default date can differ between machines with different regional
	''' settings.
	''' </summary>
	Private PVT_StartDate As Date = "1 /4 /1900"
	Private PVT_EndDate As Date = "1 /4 /1900"
	''' <summary>
	''' The Rec fields run January to December in calendar order, even though positions start at
	''' AssesseeID. JanRec is position 4, so a month's position is 3 plus its month number: June is
	''' 3 + 6 = 9.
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
	''' The Util block follows the same calendar order, offset by 16. JanUtil is position 17, so a
	''' month's position is 16 plus its month number: December is 16 + 12 = 28.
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
	''' The MetroCity flags are one Boolean per month at positions 30 to 41, so a month's position
	''' is 29 plus its month number: March is 29 + 3 = 32. DataSetToEntity sets them from numeric
	''' column text rather than from a Boolean column value.
	''' </summary>
	Private PVT_JanMetroCity As Boolean = False
	Private PVT_FebMetroCity As Boolean = False
	Private PVT_MarMetroCity As Boolean = False
	Private PVT_AprMetroCity As Boolean = False
	Private PVT_MayMetroCity As Boolean = False
	Private PVT_JunMetroCity As Boolean = False
	Private PVT_JulMetroCity As Boolean = False
	Private PVT_AugMetroCity As Boolean = False
	Private PVT_SepMetroCity As Boolean = False
	Private PVT_OctMetroCity As Boolean = False
	Private PVT_NovMetroCity As Boolean = False
	Private PVT_DecMetroCity As Boolean = False
	''' <summary>
	''' Taxable is stored independently, like the totals, and nothing in this class computes it from
	''' the monthly values.
	''' </summary>
	Private PVT_Taxable As Double = 0
	
	''' <summary>
	''' Each property reads and writes its backing field directly, with no validation and no change
	''' tracking. Setting a property is therefore equivalent to passing that value to the full
	''' constructor.
	''' </summary>
	Public Property AssesseeID As Integer 
		Get
			Return PVT_AssesseeID
	    End Get
		Set ( value As Integer)
			PVT_AssesseeID = value
		End Set
	End Property
	Public Property HeadId As Integer 
		Get
			Return PVT_HeadId
	    End Get
		Set ( value As Integer)
			PVT_HeadId = value
		End Set
	End Property
	Public Property StartDate As Date 
		Get
			Return PVT_StartDate
	    End Get
		Set ( value As Date)
			PVT_StartDate = value
		End Set
	End Property
	Public Property EndDate As Date 
		Get
			Return PVT_EndDate
	    End Get
		Set ( value As Date)
			PVT_EndDate = value
		End Set
	End Property
	Public Property JanRec As Double 
		Get
			Return PVT_JanRec
	    End Get
		Set ( value As Double)
			PVT_JanRec = value
		End Set
	End Property
	Public Property FebRec As Double 
		Get
			Return PVT_FebRec
	    End Get
		Set ( value As Double)
			PVT_FebRec = value
		End Set
	End Property
	Public Property MarRec As Double 
		Get
			Return PVT_MarRec
	    End Get
		Set ( value As Double)
			PVT_MarRec = value
		End Set
	End Property
	Public Property AprRec As Double 
		Get
			Return PVT_AprRec
	    End Get
		Set ( value As Double)
			PVT_AprRec = value
		End Set
	End Property
	Public Property MayRec As Double 
		Get
			Return PVT_MayRec
	    End Get
		Set ( value As Double)
			PVT_MayRec = value
		End Set
	End Property
	Public Property JunRec As Double 
		Get
			Return PVT_JunRec
	    End Get
		Set ( value As Double)
			PVT_JunRec = value
		End Set
	End Property
	Public Property JulRec As Double 
		Get
			Return PVT_JulRec
	    End Get
		Set ( value As Double)
			PVT_JulRec = value
		End Set
	End Property
	Public Property AugRec As Double 
		Get
			Return PVT_AugRec
	    End Get
		Set ( value As Double)
			PVT_AugRec = value
		End Set
	End Property
	Public Property SepRec As Double 
		Get
			Return PVT_SepRec
	    End Get
		Set ( value As Double)
			PVT_SepRec = value
		End Set
	End Property
	Public Property OctRec As Double 
		Get
			Return PVT_OctRec
	    End Get
		Set ( value As Double)
			PVT_OctRec = value
		End Set
	End Property
	Public Property NovRec As Double 
		Get
			Return PVT_NovRec
	    End Get
		Set ( value As Double)
			PVT_NovRec = value
		End Set
	End Property
	Public Property DecRec As Double 
		Get
			Return PVT_DecRec
	    End Get
		Set ( value As Double)
			PVT_DecRec = value
		End Set
	End Property
	''' <summary>
	''' Writing TotRec does not touch the monthly Rec fields, and writing a month does not update
	''' TotRec.
	''' </summary>
	Public Property TotRec As Double 
		Get
			Return PVT_TotRec
	    End Get
		Set ( value As Double)
			PVT_TotRec = value
		End Set
	End Property
	Public Property JanUtil As Double 
		Get
			Return PVT_JanUtil
	    End Get
		Set ( value As Double)
			PVT_JanUtil = value
		End Set
	End Property
	Public Property FebUtil As Double 
		Get
			Return PVT_FebUtil
	    End Get
		Set ( value As Double)
			PVT_FebUtil = value
		End Set
	End Property
	Public Property MarUtil As Double 
		Get
			Return PVT_MarUtil
	    End Get
		Set ( value As Double)
			PVT_MarUtil = value
		End Set
	End Property
	Public Property AprUtil As Double 
		Get
			Return PVT_AprUtil
	    End Get
		Set ( value As Double)
			PVT_AprUtil = value
		End Set
	End Property
	Public Property MayUtil As Double 
		Get
			Return PVT_MayUtil
	    End Get
		Set ( value As Double)
			PVT_MayUtil = value
		End Set
	End Property
	Public Property JunUtil As Double 
		Get
			Return PVT_JunUtil
	    End Get
		Set ( value As Double)
			PVT_JunUtil = value
		End Set
	End Property
	Public Property JulUtil As Double 
		Get
			Return PVT_JulUtil
	    End Get
		Set ( value As Double)
			PVT_JulUtil = value
		End Set
	End Property
	Public Property AugUtil As Double 
		Get
			Return PVT_AugUtil
	    End Get
		Set ( value As Double)
			PVT_AugUtil = value
		End Set
	End Property
	Public Property SepUtil As Double 
		Get
			Return PVT_SepUtil
	    End Get
		Set ( value As Double)
			PVT_SepUtil = value
		End Set
	End Property
	Public Property OctUtil As Double 
		Get
			Return PVT_OctUtil
	    End Get
		Set ( value As Double)
			PVT_OctUtil = value
		End Set
	End Property
	Public Property NovUtil As Double 
		Get
			Return PVT_NovUtil
	    End Get
		Set ( value As Double)
			PVT_NovUtil = value
		End Set
	End Property
	Public Property DecUtil As Double 
		Get
			Return PVT_DecUtil
	    End Get
		Set ( value As Double)
			PVT_DecUtil = value
		End Set
	End Property
	Public Property TotUtil As Double 
		Get
			Return PVT_TotUtil
	    End Get
		Set ( value As Double)
			PVT_TotUtil = value
		End Set
	End Property
	Public Property JanMetroCity As Boolean 
		Get
			Return PVT_JanMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_JanMetroCity = value
		End Set
	End Property
	Public Property FebMetroCity As Boolean 
		Get
			Return PVT_FebMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_FebMetroCity = value
		End Set
	End Property
	Public Property MarMetroCity As Boolean 
		Get
			Return PVT_MarMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_MarMetroCity = value
		End Set
	End Property
	Public Property AprMetroCity As Boolean 
		Get
			Return PVT_AprMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_AprMetroCity = value
		End Set
	End Property
	Public Property MayMetroCity As Boolean 
		Get
			Return PVT_MayMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_MayMetroCity = value
		End Set
	End Property
	Public Property JunMetroCity As Boolean 
		Get
			Return PVT_JunMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_JunMetroCity = value
		End Set
	End Property
	Public Property JulMetroCity As Boolean 
		Get
			Return PVT_JulMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_JulMetroCity = value
		End Set
	End Property
	Public Property AugMetroCity As Boolean 
		Get
			Return PVT_AugMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_AugMetroCity = value
		End Set
	End Property
	Public Property SepMetroCity As Boolean 
		Get
			Return PVT_SepMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_SepMetroCity = value
		End Set
	End Property
	Public Property OctMetroCity As Boolean 
		Get
			Return PVT_OctMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_OctMetroCity = value
		End Set
	End Property
	Public Property NovMetroCity As Boolean 
		Get
			Return PVT_NovMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_NovMetroCity = value
		End Set
	End Property
	Public Property DecMetroCity As Boolean 
		Get
			Return PVT_DecMetroCity
	    End Get
		Set ( value As Boolean)
			PVT_DecMetroCity = value
		End Set
	End Property
	Public Property Taxable As Double 
		Get
			Return PVT_Taxable
	    End Get
		Set ( value As Double)
			PVT_Taxable = value
		End Set
	End Property
	''' <summary>
	''' This returns the field whose name matches FieldName ignoring case: "janrec", "JanRec" and
	''' "JANREC" all return PVT_JanRec. Numbers, dates and flags come back boxed as Object, so
	''' callers must cast them to the expected type.
	''' </summary>
	Public Function Value(ByVal FieldName As String) As Object

	' ToUpper is called on FieldName before any check, so a Nothing argument raises
	' NullReferenceException instead of reaching the Else branch.
	Select Case FieldName.ToUpper ()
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
		Case "JANMETROCITY"
			Return PVT_JanMetroCity
		Case "FEBMETROCITY"
			Return PVT_FebMetroCity
		Case "MARMETROCITY"
			Return PVT_MarMetroCity
		Case "APRMETROCITY"
			Return PVT_AprMetroCity
		Case "MAYMETROCITY"
			Return PVT_MayMetroCity
		Case "JUNMETROCITY"
			Return PVT_JunMetroCity
		Case "JULMETROCITY"
			Return PVT_JulMetroCity
		Case "AUGMETROCITY"
			Return PVT_AugMetroCity
		Case "SEPMETROCITY"
			Return PVT_SepMetroCity
		Case "OCTMETROCITY"
			Return PVT_OctMetroCity
		Case "NOVMETROCITY"
			Return PVT_NovMetroCity
		Case "DECMETROCITY"
			Return PVT_DecMetroCity
		Case "TAXABLE"
			Return PVT_Taxable
		' Any name not listed, including one with extra spaces such as " JanRec", returns an empty
		' String rather than Nothing. Callers cannot tell an unknown name from a genuinely empty
		' value by type alone unless they check for String.
		case Else
		Return "" 
	End Select

	End Function
	''' <summary>
	''' This returns the value at the inherited Pvt_Position, so a caller sets the position and then
	''' calls this method together with GetObjName and CurrObjOleDataType to get a matching value,
	''' column name and OleDb type. For example, position 16 yields the TotRec value, the name
	''' "TotRec" and OleDbType.Decimal.
	''' </summary>
	Public Overrides Function CurrObjVal() As Object
		' Pvt_Position is inherited, and this class never changes it. Positions outside 0 to 42
		' fall through to the Else branch.
		Select Case Pvt_Position
			Case  0
				Return PVT_AssesseeID
			Case  1
				Return PVT_HeadId
			Case  2
				Return PVT_StartDate
			Case  3
				Return PVT_EndDate
			Case  4
				Return PVT_JanRec
			Case  5
				Return PVT_FebRec
			Case  6
				Return PVT_MarRec
			Case  7
				Return PVT_AprRec
			Case  8
				Return PVT_MayRec
			Case  9
				Return PVT_JunRec
			Case  10
				Return PVT_JulRec
			Case  11
				Return PVT_AugRec
			Case  12
				Return PVT_SepRec
			Case  13
				Return PVT_OctRec
			Case  14
				Return PVT_NovRec
			Case  15
				Return PVT_DecRec
			Case  16
				Return PVT_TotRec
			Case  17
				Return PVT_JanUtil
			Case  18
				Return PVT_FebUtil
			Case  19
				Return PVT_MarUtil
			Case  20
				Return PVT_AprUtil
			Case  21
				Return PVT_MayUtil
			Case  22
				Return PVT_JunUtil
			Case  23
				Return PVT_JulUtil
			Case  24
				Return PVT_AugUtil
			Case  25
				Return PVT_SepUtil
			Case  26
				Return PVT_OctUtil
			Case  27
				Return PVT_NovUtil
			Case  28
				Return PVT_DecUtil
			Case  29
				Return PVT_TotUtil
			Case  30
				Return PVT_JanMetroCity
			Case  31
				Return PVT_FebMetroCity
			Case  32
				Return PVT_MarMetroCity
			Case  33
				Return PVT_AprMetroCity
			Case  34
				Return PVT_MayMetroCity
			Case  35
				Return PVT_JunMetroCity
			Case  36
				Return PVT_JulMetroCity
			Case  37
				Return PVT_AugMetroCity
			Case  38
				Return PVT_SepMetroCity
			Case  39
				Return PVT_OctMetroCity
			Case  40
				Return PVT_NovMetroCity
			Case  41
				Return PVT_DecMetroCity
			Case  42
				Return PVT_Taxable
			' Out-of-range positions return an empty String, the same sentinel used by Value and
			' GetObjName.
			case Else
				Return "" 
		End Select
	End Function
	''' <summary>
	''' The names returned here use the same spelling and case as the DataRow column names read in
	''' DataSetToEntity. Code that builds column lists from these names lines up with the columns
	''' this class loads.
	''' </summary>
	Public Overrides Function GetObjName() As Object
		Select Case Pvt_Position
			Case  0
				Return "AssesseeID" 
			Case  1
				Return "HeadId" 
			Case  2
				Return "StartDate" 
			Case  3
				Return "EndDate" 
			Case  4
				Return "JanRec" 
			Case  5
				Return "FebRec" 
			Case  6
				Return "MarRec" 
			Case  7
				Return "AprRec" 
			Case  8
				Return "MayRec" 
			Case  9
				Return "JunRec" 
			Case  10
				Return "JulRec" 
			Case  11
				Return "AugRec" 
			Case  12
				Return "SepRec" 
			Case  13
				Return "OctRec" 
			Case  14
				Return "NovRec" 
			Case  15
				Return "DecRec" 
			Case  16
				Return "TotRec" 
			Case  17
				Return "JanUtil" 
			Case  18
				Return "FebUtil" 
			Case  19
				Return "MarUtil" 
			Case  20
				Return "AprUtil" 
			Case  21
				Return "MayUtil" 
			Case  22
				Return "JunUtil" 
			Case  23
				Return "JulUtil" 
			Case  24
				Return "AugUtil" 
			Case  25
				Return "SepUtil" 
			Case  26
				Return "OctUtil" 
			Case  27
				Return "NovUtil" 
			Case  28
				Return "DecUtil" 
			Case  29
				Return "TotUtil" 
			Case  30
				Return "JanMetroCity" 
			Case  31
				Return "FebMetroCity" 
			Case  32
				Return "MarMetroCity" 
			Case  33
				Return "AprMetroCity" 
			Case  34
				Return "MayMetroCity" 
			Case  35
				Return "JunMetroCity" 
			Case  36
				Return "JulMetroCity" 
			Case  37
				Return "AugMetroCity" 
			Case  38
				Return "SepMetroCity" 
			Case  39
				Return "OctMetroCity" 
			Case  40
				Return "NovMetroCity" 
			Case  41
				Return "DecMetroCity" 
			Case  42
				Return "Taxable" 
			case Else
				Return "" 
		End Select
	End Function
	''' <summary>
	''' This reports the OleDb parameter type for the current position. The two Integer keys and
	''' every Double amount are reported as Decimal, the two dates as Date, and the twelve flags as
	''' Boolean.
	''' </summary>
	Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
		Select Case Pvt_Position
			' AssesseeID is an Integer in memory but is described to OleDb as Decimal, the same as
			' HeadId at position 1.
			Case  0
				Return System.Data.OleDb.OleDbType.Decimal
			Case  1
				Return System.Data.OleDb.OleDbType.Decimal
			Case  2
				Return System.Data.OleDb.OleDbType.Date
			Case  3
				Return System.Data.OleDb.OleDbType.Date
			Case  4
				Return System.Data.OleDb.OleDbType.Decimal
			Case  5
				Return System.Data.OleDb.OleDbType.Decimal
			Case  6
				Return System.Data.OleDb.OleDbType.Decimal
			Case  7
				Return System.Data.OleDb.OleDbType.Decimal
			Case  8
				Return System.Data.OleDb.OleDbType.Decimal
			Case  9
				Return System.Data.OleDb.OleDbType.Decimal
			Case  10
				Return System.Data.OleDb.OleDbType.Decimal
			Case  11
				Return System.Data.OleDb.OleDbType.Decimal
			Case  12
				Return System.Data.OleDb.OleDbType.Decimal
			Case  13
				Return System.Data.OleDb.OleDbType.Decimal
			Case  14
				Return System.Data.OleDb.OleDbType.Decimal
			Case  15
				Return System.Data.OleDb.OleDbType.Decimal
			Case  16
				Return System.Data.OleDb.OleDbType.Decimal
			Case  17
				Return System.Data.OleDb.OleDbType.Decimal
			Case  18
				Return System.Data.OleDb.OleDbType.Decimal
			Case  19
				Return System.Data.OleDb.OleDbType.Decimal
			Case  20
				Return System.Data.OleDb.OleDbType.Decimal
			Case  21
				Return System.Data.OleDb.OleDbType.Decimal
			Case  22
				Return System.Data.OleDb.OleDbType.Decimal
			Case  23
				Return System.Data.OleDb.OleDbType.Decimal
			Case  24
				Return System.Data.OleDb.OleDbType.Decimal
			Case  25
				Return System.Data.OleDb.OleDbType.Decimal
			Case  26
				Return System.Data.OleDb.OleDbType.Decimal
			Case  27
				Return System.Data.OleDb.OleDbType.Decimal
			Case  28
				Return System.Data.OleDb.OleDbType.Decimal
			Case  29
				Return System.Data.OleDb.OleDbType.Decimal
			' Positions 30 to 41 are the only Boolean-typed entries, matching the MetroCity fields
			' one for one.
			Case  30
				Return System.Data.OleDb.OleDbType.Boolean
			Case  31
				Return System.Data.OleDb.OleDbType.Boolean
			Case  32
				Return System.Data.OleDb.OleDbType.Boolean
			Case  33
				Return System.Data.OleDb.OleDbType.Boolean
			Case  34
				Return System.Data.OleDb.OleDbType.Boolean
			Case  35
				Return System.Data.OleDb.OleDbType.Boolean
			Case  36
				Return System.Data.OleDb.OleDbType.Boolean
			Case  37
				Return System.Data.OleDb.OleDbType.Boolean
			Case  38
				Return System.Data.OleDb.OleDbType.Boolean
			Case  39
				Return System.Data.OleDb.OleDbType.Boolean
			Case  40
				Return System.Data.OleDb.OleDbType.Boolean
			Case  41
				Return System.Data.OleDb.OleDbType.Boolean
			' Taxable at position 42 returns to Decimal after the Boolean block, which ends the
			' numbered range.
			Case  42
				Return System.Data.OleDb.OleDbType.Decimal
			case Else
				Return ""
		End Select
	End Function
	''' <summary>
	''' The result is the fixed count 43, which also bounds the positions 0 to 42 used above. The
	''' Return inside the Try cannot throw, so the Catch branch is never reached.
	''' </summary>
	Public Function FieldCount () As Integer
	Try 
	Return 43
	Catch ex As Exception
	Return 0 
	End Try
	End Function
	''' <summary>
	''' This loads the fields from a DataRow by column name, in position order. Each read has its
	''' own Try, so a column that is missing from the row, or a value that fails to convert, leaves
	''' that one field at its previous value and the remaining columns are still read. No error is
	''' reported to the caller.
	''' </summary>
	Public Sub DataSetToEntity (ByVal dr As DataRow)
	Try 
		' Val reads the leading numeric part of the text and returns a Double. For example, "250"
		' gives 250, and text with no leading number gives 0. Assigning that Double to the Integer
		' field rounds it, so "12.5" becomes 12 and "13.5" becomes 14 under Visual Basic's
		' round-half-to-even conversion.
		PVT_AssesseeID = Val( NullCheckString(dr.Item ("AssesseeID")))
	Catch ex As Exception
	End Try
	Try 
		PVT_HeadId = Val( NullCheckString(dr.Item ("HeadId")))
	Catch ex As Exception
	End Try
	Try 
		' Dates go through NullCheckDate directly, not through Val, so the row's date value is
		' used as returned rather than parsed from text.
		PVT_StartDate = NullCheckDate(dr.Item ("StartDate"))
	Catch ex As Exception
	End Try
	Try 
		PVT_EndDate = NullCheckDate(dr.Item ("EndDate"))
	Catch ex As Exception
	End Try
	Try 
		' The monthly and total amounts are Double fields, so Val's result is kept without
		' rounding: "1500.75" is stored as 1500.75.
		PVT_JanRec = Val( NullCheckString(dr.Item ("JanRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_FebRec = Val( NullCheckString(dr.Item ("FebRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_MarRec = Val( NullCheckString(dr.Item ("MarRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_AprRec = Val( NullCheckString(dr.Item ("AprRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_MayRec = Val( NullCheckString(dr.Item ("MayRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_JunRec = Val( NullCheckString(dr.Item ("JunRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_JulRec = Val( NullCheckString(dr.Item ("JulRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_AugRec = Val( NullCheckString(dr.Item ("AugRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_SepRec = Val( NullCheckString(dr.Item ("SepRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_OctRec = Val( NullCheckString(dr.Item ("OctRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_NovRec = Val( NullCheckString(dr.Item ("NovRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_DecRec = Val( NullCheckString(dr.Item ("DecRec")))
	Catch ex As Exception
	End Try
	Try 
		' TotRec is read from its own column and is not recomputed from the twelve monthly values
		' just loaded.
		PVT_TotRec = Val( NullCheckString(dr.Item ("TotRec")))
	Catch ex As Exception
	End Try
	Try 
		PVT_JanUtil = Val( NullCheckString(dr.Item ("JanUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_FebUtil = Val( NullCheckString(dr.Item ("FebUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_MarUtil = Val( NullCheckString(dr.Item ("MarUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_AprUtil = Val( NullCheckString(dr.Item ("AprUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_MayUtil = Val( NullCheckString(dr.Item ("MayUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_JunUtil = Val( NullCheckString(dr.Item ("JunUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_JulUtil = Val( NullCheckString(dr.Item ("JulUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_AugUtil = Val( NullCheckString(dr.Item ("AugUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_SepUtil = Val( NullCheckString(dr.Item ("SepUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_OctUtil = Val( NullCheckString(dr.Item ("OctUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_NovUtil = Val( NullCheckString(dr.Item ("NovUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_DecUtil = Val( NullCheckString(dr.Item ("DecUtil")))
	Catch ex As Exception
	End Try
	Try 
		PVT_TotUtil = Val( NullCheckString(dr.Item ("TotUtil")))
	Catch ex As Exception
	End Try
	Try 
		' A flag is True when the column's text has a leading non-zero number and False otherwise.
		' For example, "1" and "-1" give True, while "0", empty text or text with no leading
		' number give False.
		PVT_JanMetroCity =Val(NullCheckString( dr.Item ("JanMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_FebMetroCity =Val(NullCheckString( dr.Item ("FebMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_MarMetroCity =Val(NullCheckString( dr.Item ("MarMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_AprMetroCity =Val(NullCheckString( dr.Item ("AprMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_MayMetroCity =Val(NullCheckString( dr.Item ("MayMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_JunMetroCity =Val(NullCheckString( dr.Item ("JunMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_JulMetroCity =Val(NullCheckString( dr.Item ("JulMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_AugMetroCity =Val(NullCheckString( dr.Item ("AugMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_SepMetroCity =Val(NullCheckString( dr.Item ("SepMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_OctMetroCity =Val(NullCheckString( dr.Item ("OctMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_NovMetroCity =Val(NullCheckString( dr.Item ("NovMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		PVT_DecMetroCity =Val(NullCheckString( dr.Item ("DecMetroCity"))) <> 0
	Catch ex As Exception
	End Try
	Try 
		' Taxable is read last with the same Val conversion as the other amounts. A failure here
		' leaves only Taxable unchanged, because every earlier field has already been assigned.
		PVT_Taxable = Val( NullCheckString(dr.Item ("Taxable")))
	Catch ex As Exception
	End Try
	End Sub
End Class
