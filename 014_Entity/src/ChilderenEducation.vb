' Holds one record of an ID pair, two dates, three sets of twelve monthly amounts each followed by
' a total, and a taxable amount, as a flat entity that code can walk field by field. There are 44
' fields, at positions 0 to 43. Data comes in through the long constructor, through the
' properties, or from a DataRow via DataSetToEntity, which reads columns by the same names that
' GetObjName returns. CurrObjVal, GetObjName and CurrObjOleDataType all read the inherited
' Pvt_Position, so at one position they give the value, name and type of the same field, and their
' order must stay aligned. Value reaches the same fields by a case-insensitive name instead of a
' position.
Imports System.Data.OleDb
''' <summary>
''' Marked for runtime serialization, so the private fields below, including every monthly amount,
''' are carried with a serialized instance, and renaming or retyping one changes the serialized
''' shape.
''' </summary>
<Serializable()>
 Public Class ChilderenEducation
    Inherits Entity_BaseClass
    ''' <summary>
    ''' Parameterless constructor for filling the object afterwards through the properties or
    ''' DataSetToEntity; until then every field keeps its declared initial value.
    ''' </summary>
    Sub New()
        ' 44 is the field count handed to the base class; it must equal FieldCount and the number
        ' of positions (0 to 43) that the position-based methods answer, so adding a field means
        ' changing it here, in the other constructor and in FieldCount.
        MyBase.New(44)
    End Sub

    ''' <summary>
    ''' Sets all 44 fields in one call, with parameters in the same order as positions 0 to 43.
    ''' StartDate and EndDate arrive as strings and are implicitly converted to Date when assigned.
    ''' A string that cannot be read as a date makes the constructor throw InvalidCastException, and
    ''' no instance is returned.
    ''' </summary>
    Sub New(ByVal PMT_AssesseeID As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_StartDate As String, ByVal PMT_EndDate As String, ByVal PMT_JanRec As Double, ByVal PMT_FebRec As Double, ByVal PMT_MarRec As Double, ByVal PMT_AprRec As Double, ByVal PMT_MayRec As Double, ByVal PMT_JunRec As Double, ByVal PMT_JulRec As Double, ByVal PMT_AugRec As Double, ByVal PMT_SepRec As Double, ByVal PMT_OctRec As Double, ByVal PMT_NovRec As Double, ByVal PMT_DecRec As Double, ByVal PMT_TotRec As Double, ByVal PMT_JanUtil As Double, ByVal PMT_FebUtil As Double, ByVal PMT_MarUtil As Double, ByVal PMT_AprUtil As Double, ByVal PMT_MayUtil As Double, ByVal PMT_JunUtil As Double, ByVal PMT_JulUtil As Double, ByVal PMT_AugUtil As Double, ByVal PMT_SepUtil As Double, ByVal PMT_OctUtil As Double, ByVal PMT_NovUtil As Double, ByVal PMT_DecUtil As Double, ByVal PMT_TotUtil As Double, ByVal PMT_JanUtil2 As Double, ByVal PMT_FebUtil2 As Double, ByVal PMT_MarUtil2 As Double, ByVal PMT_AprUtil2 As Double, ByVal PMT_MayUtil2 As Double, ByVal PMT_JunUtil2 As Double, ByVal PMT_JulUtil2 As Double, ByVal PMT_AugUtil2 As Double, ByVal PMT_SepUtil2 As Double, ByVal PMT_OctUtil2 As Double, ByVal PMT_NovUtil2 As Double, ByVal PMT_DecUtil2 As Double, ByVal PMT_TotUtil2 As Double, ByVal PMT_Taxable As Double)
        ' Field initializers run after this base call and before the assignments below, so every
        ' argument overrides the declared default.
        MyBase.New(44)

        ' Assignments follow the parameter order, which is also the position order that CurrObjVal
        ' and GetObjName use.
        PVT_AssesseeID = PMT_AssesseeID
        PVT_HeadId = PMT_HeadId
        ' Implicit String-to-Date conversion follows the current culture, so the same text can
        ' give a different day and month under different regional settings: a day-first culture
        ' reads 3/4/2020 as 3 April, and a month-first one reads it as 4 March.
        PVT_StartDate = PMT_StartDate
        PVT_EndDate = PMT_EndDate
        ' Month amounts are held as Double, while CurrObjOleDataType describes them as Decimal.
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
        ' The total is stored exactly as given; nothing in the class checks it against the twelve
        ' monthly amounts, so callers must keep them consistent.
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
        ' Second total, stored independently of the twelve values before it in the same way as
        ' TotRec.
        PVT_TotUtil = PMT_TotUtil
        PVT_JanUtil2 = PMT_JanUtil2
        PVT_FebUtil2 = PMT_FebUtil2
        PVT_MarUtil2 = PMT_MarUtil2
        PVT_AprUtil2 = PMT_AprUtil2
        PVT_MayUtil2 = PMT_MayUtil2
        PVT_JunUtil2 = PMT_JunUtil2
        PVT_JulUtil2 = PMT_JulUtil2
        PVT_AugUtil2 = PMT_AugUtil2
        PVT_SepUtil2 = PMT_SepUtil2
        PVT_OctUtil2 = PMT_OctUtil2
        PVT_NovUtil2 = PMT_NovUtil2
        PVT_DecUtil2 = PMT_DecUtil2
        ' Third total, again stored as passed and not computed from its months.
        PVT_TotUtil2 = PMT_TotUtil2
        ' Taxable fills the last position, 43.
        PVT_Taxable = PMT_Taxable
    End Sub
    ''' <summary>
    ''' Backing fields, declared in the same order as positions 0 to 43; the two IDs are Integer,
    ''' the two dates are Date and every remaining amount is Double.
    ''' </summary>
    Private PVT_AssesseeID As Integer = 0
    Private PVT_HeadId As Integer = 0
    ''' <summary>
    ''' The string literal is converted to Date each time an instance is initialized, through the
    ''' same culture-dependent conversion that the long constructor uses.
    ''' </summary>
    Private PVT_StartDate As Date = "1/4/1990"
    Private PVT_EndDate As Date = "1/4/1990"
    ''' <summary>
    ''' Month amounts default to 0, which is also what DataSetToEntity stores when a column holds an
    ''' empty or non-numeric string, because Val returns 0 for those.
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
    ''' Util block: twelve months plus a total at positions 17 to 29, kept separate from the Rec
    ''' block.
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
    ''' Util2 block: twelve months plus a total at positions 30 to 42; the class never combines the
    ''' Rec, Util and Util2 sets.
    ''' </summary>
    Private PVT_JanUtil2 As Double = 0
    Private PVT_FebUtil2 As Double = 0
    Private PVT_MarUtil2 As Double = 0
    Private PVT_AprUtil2 As Double = 0
    Private PVT_MayUtil2 As Double = 0
    Private PVT_JunUtil2 As Double = 0
    Private PVT_JulUtil2 As Double = 0
    Private PVT_AugUtil2 As Double = 0
    Private PVT_SepUtil2 As Double = 0
    Private PVT_OctUtil2 As Double = 0
    Private PVT_NovUtil2 As Double = 0
    Private PVT_DecUtil2 As Double = 0
    Private PVT_TotUtil2 As Double = 0
    ''' <summary>
    ''' Stored, not derived; no code here computes Taxable from the monthly amounts or the totals.
    ''' </summary>
    Private PVT_Taxable As Double = 0
    ''' <summary>
    ''' Properties are plain pass-throughs with no validation or recalculation, so setting a monthly
    ''' amount does not update its total. They read and write the same fields that Value, CurrObjVal
    ''' and DataSetToEntity use.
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
    ''' <summary>
    ''' StartDate and EndDate take and return Date here, unlike the long constructor, which accepts
    ''' strings; nothing checks that EndDate falls after StartDate.
    ''' </summary>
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
    ''' Setting TotRec does not touch the monthly Rec values, and setting a month does not change
    ''' TotRec.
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
    Public Property TotUtil() As Double
        Get
            Return PVT_TotUtil
        End Get
        Set(ByVal Value As Double)
            PVT_TotUtil = Value
        End Set
    End Property
    Public Property JanUtil2() As Double
        Get
            Return PVT_JanUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_JanUtil2 = Value
        End Set
    End Property
    Public Property FebUtil2() As Double
        Get
            Return PVT_FebUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_FebUtil2 = Value
        End Set
    End Property
    Public Property MarUtil2() As Double
        Get
            Return PVT_MarUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_MarUtil2 = Value
        End Set
    End Property
    Public Property AprUtil2() As Double
        Get
            Return PVT_AprUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_AprUtil2 = Value
        End Set
    End Property
    Public Property MayUtil2() As Double
        Get
            Return PVT_MayUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_MayUtil2 = Value
        End Set
    End Property
    Public Property JunUtil2() As Double
        Get
            Return PVT_JunUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_JunUtil2 = Value
        End Set
    End Property
    Public Property JulUtil2() As Double
        Get
            Return PVT_JulUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_JulUtil2 = Value
        End Set
    End Property
    Public Property AugUtil2() As Double
        Get
            Return PVT_AugUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_AugUtil2 = Value
        End Set
    End Property
    Public Property SepUtil2() As Double
        Get
            Return PVT_SepUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_SepUtil2 = Value
        End Set
    End Property
    Public Property OctUtil2() As Double
        Get
            Return PVT_OctUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_OctUtil2 = Value
        End Set
    End Property
    Public Property NovUtil2() As Double
        Get
            Return PVT_NovUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_NovUtil2 = Value
        End Set
    End Property
    Public Property DecUtil2() As Double
        Get
            Return PVT_DecUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_DecUtil2 = Value
        End Set
    End Property
    Public Property TotUtil2() As Double
        Get
            Return PVT_TotUtil2
        End Get
        Set(ByVal Value As Double)
            PVT_TotUtil2 = Value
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
    ''' <summary>
    ''' Looks up a field by name rather than by position. With no As clause it returns Object,
    ''' boxing the Integer, Date or Double of the matched field. FieldName is upper-cased first, so
    ''' 'janrec', 'JanRec' and 'JANREC' all reach the JANREC case and return the January Rec amount.
    ''' An unknown name returns an empty string rather than throwing, and a Nothing FieldName throws
    ''' NullReferenceException at ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String)
        ' The case labels are the GetObjName strings upper-cased, so any name obtained from
        ' GetObjName is accepted here.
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
            ' Names ending in 2 have their own labels, and Select Case compares whole strings, so
            ' 'JANUTIL2' never falls into the 'JANUTIL' case.
            Case "JANUTIL2"
                Return PVT_JanUtil2
            Case "FEBUTIL2"
                Return PVT_FebUtil2
            Case "MARUTIL2"
                Return PVT_MarUtil2
            Case "APRUTIL2"
                Return PVT_AprUtil2
            Case "MAYUTIL2"
                Return PVT_MayUtil2
            Case "JUNUTIL2"
                Return PVT_JunUtil2
            Case "JULUTIL2"
                Return PVT_JulUtil2
            Case "AUGUTIL2"
                Return PVT_AugUtil2
            Case "SEPUTIL2"
                Return PVT_SepUtil2
            Case "OCTUTIL2"
                Return PVT_OctUtil2
            Case "NOVUTIL2"
                Return PVT_NovUtil2
            Case "DECUTIL2"
                Return PVT_DecUtil2
            Case "TOTUTIL2"
                Return PVT_TotUtil2
            Case "TAXABLE"
                Return PVT_Taxable
            ' An empty string is the not-found result, the same fallback that CurrObjVal and
            ' GetObjName use for an unknown position.
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the value of the field at the inherited Pvt_Position, in the same order as the long
    ''' constructor's parameters: position 16 gives the Rec total and 43 gives Taxable. Positions
    ''' outside 0 to 43, including negative ones, return an empty string. Like Value, it returns
    ''' Object.
    ''' </summary>
    Public Overrides Function CurrObjVal()
        ' Pvt_Position belongs to Entity_BaseClass; this method only reads it and never moves it.
        Select Case Pvt_Position
            Case 0
                Return PVT_AssesseeID
            Case 1
                Return PVT_HeadId
            ' Positions 2 and 3 are the only Date values, and they are exactly the positions for
            ' which CurrObjOleDataType reports Date.
            Case 2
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
            ' Totals sit at 16, 29 and 42, right after each block of twelve months, so each block
            ' spans 13 positions: Rec 4 to 16, Util 17 to 29 and Util2 30 to 42.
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
                Return PVT_JanUtil2
            Case 31
                Return PVT_FebUtil2
            Case 32
                Return PVT_MarUtil2
            Case 33
                Return PVT_AprUtil2
            Case 34
                Return PVT_MayUtil2
            Case 35
                Return PVT_JunUtil2
            Case 36
                Return PVT_JulUtil2
            Case 37
                Return PVT_AugUtil2
            Case 38
                Return PVT_SepUtil2
            Case 39
                Return PVT_OctUtil2
            Case 40
                Return PVT_NovUtil2
            Case 41
                Return PVT_DecUtil2
            Case 42
                Return PVT_TotUtil2
            Case 43
                Return PVT_Taxable
            ' Out-of-range positions give an empty string instead of throwing.
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Gives the column name of the field at Pvt_Position. The strings match the DataRow column
    ''' names that DataSetToEntity reads and, once upper-cased, the keys of Value. For example,
    ''' position 5 gives 'FebRec', and Value('FebRec') returns the same field as CurrObjVal at
    ''' position 5.
    ''' </summary>
    Public Overrides Function GetObjName()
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
                Return "JanUtil2"
            Case 31
                Return "FebUtil2"
            Case 32
                Return "MarUtil2"
            Case 33
                Return "AprUtil2"
            Case 34
                Return "MayUtil2"
            Case 35
                Return "JunUtil2"
            Case 36
                Return "JulUtil2"
            Case 37
                Return "AugUtil2"
            Case 38
                Return "SepUtil2"
            Case 39
                Return "OctUtil2"
            Case 40
                Return "NovUtil2"
            Case 41
                Return "DecUtil2"
            Case 42
                Return "TotUtil2"
            Case 43
                Return "Taxable"
            ' An empty name marks a position past the last field.
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Reports the OLE DB parameter type of the field at Pvt_Position: Date for positions 2 and 3
    ''' and Decimal for every other position from 0 to 43. The Decimal positions include the two
    ''' Integer IDs at 0 and 1 as well as the Double amounts.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDbType
        Select Case Pvt_Position
            Case 0
                Return Data.OleDb.OleDbType.Decimal
            Case 1
                Return Data.OleDb.OleDbType.Decimal
            ' This Date case and the one below must stay on the same positions as the two Date
            ' fields in CurrObjVal.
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
            Case 18
                Return Data.OleDb.OleDbType.Decimal
            Case 19
                Return Data.OleDb.OleDbType.Decimal
            Case 20
                Return Data.OleDb.OleDbType.Decimal
            Case 21
                Return Data.OleDb.OleDbType.Decimal
            Case 22
                Return Data.OleDb.OleDbType.Decimal
            Case 23
                Return Data.OleDb.OleDbType.Decimal
            Case 24
                Return Data.OleDb.OleDbType.Decimal
            Case 25
                Return Data.OleDb.OleDbType.Decimal
            Case 26
                Return Data.OleDb.OleDbType.Decimal
            Case 27
                Return Data.OleDb.OleDbType.Decimal
            Case 28
                Return Data.OleDb.OleDbType.Decimal
            Case 29
                Return Data.OleDb.OleDbType.Decimal
            Case 30
                Return Data.OleDb.OleDbType.Decimal
            Case 31
                Return Data.OleDb.OleDbType.Decimal
            Case 32
                Return Data.OleDb.OleDbType.Decimal
            Case 33
                Return Data.OleDb.OleDbType.Decimal
            Case 34
                Return Data.OleDb.OleDbType.Decimal
            Case 35
                Return Data.OleDb.OleDbType.Decimal
            Case 36
                Return Data.OleDb.OleDbType.Decimal
            Case 37
                Return Data.OleDb.OleDbType.Decimal
            Case 38
                Return Data.OleDb.OleDbType.Decimal
            Case 39
                Return Data.OleDb.OleDbType.Decimal
            Case 40
                Return Data.OleDb.OleDbType.Decimal
            Case 41
                Return Data.OleDb.OleDbType.Decimal
            Case 42
                Return Data.OleDb.OleDbType.Decimal
            Case 43
                Return Data.OleDb.OleDbType.Decimal
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the constant 44, the count passed to the base constructor and one more than the
    ''' highest position answered by CurrObjVal, GetObjName and CurrObjOleDataType. A loop from 0 to
    ''' FieldCount() - 1 therefore visits every field once.
    ''' </summary>
    Function FieldCount() As Integer
        Try
            Return 44
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Copies one DataRow into the fields by column name. Each column is read in its own Try block,
    ''' so a missing column, a failed conversion or an overflow affects only that field. That field
    ''' keeps the value it had before the call, and the remaining columns are still read. No error
    ''' reaches the caller, so a row that has none of these columns leaves the object unchanged. The
    ''' order of the blocks does not matter, because no field depends on another.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val returns a Double, which is then implicitly narrowed to Integer with banker's
            ' rounding: '12.5' becomes 12 and '13.5' becomes 14. A value beyond the Integer range
            ' throws OverflowException, which is caught below, so the ID keeps its prior value.
            PVT_AssesseeID = Val(NullCheckString(dr("AssesseeID")))
        Catch ex As Exception

        End Try

        ' HeadId follows the same path as AssesseeID, including the Double-to-Integer rounding and
        ' the overflow fallback.
        Try
            PVT_HeadId = Val(NullCheckString(dr("HeadId")))
        Catch ex As Exception

        End Try

        ' Dates bypass Val and go through NullCheckDate. If its result cannot be assigned to a
        ' Date, the exception is swallowed and StartDate keeps its earlier value, which is the
        ' declared default on a freshly created object.
        Try
            PVT_StartDate = NullCheckDate(dr("StartDate"))
        Catch ex As Exception

        End Try

        Try
            PVT_EndDate = NullCheckDate(dr("EndDate"))
        Catch ex As Exception

        End Try

        ' Val reads leading digits and stops at the first character it cannot use. It ignores
        ' culture and treats only the period as a decimal point, so '1500.75' gives 1500.75 and
        ' '1,500' gives 1. An empty or non-numeric string gives 0 rather than an error.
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

        ' The total is read from its own column, not summed from the months read above, so a row
        ' whose total disagrees with its months keeps that disagreement.
        Try
            PVT_TotRec = Val(NullCheckString(dr("TotRec")))
        Catch ex As Exception

        End Try

        ' Util columns follow the same Val pattern; a failure in one month leaves that month's
        ' previous value and does not stop the other months.
        Try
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

        ' TotUtil, like TotRec, is copied from the row, not recomputed.
        Try
            PVT_TotUtil = Val(NullCheckString(dr("TotUtil")))
        Catch ex As Exception

        End Try

        ' Util2 column names end in 2, exactly as GetObjName returns them, so a row whose columns
        ' were named from GetObjName fills every field.
        Try
            PVT_JanUtil2 = Val(NullCheckString(dr("JanUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_FebUtil2 = Val(NullCheckString(dr("FebUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_MarUtil2 = Val(NullCheckString(dr("MarUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_AprUtil2 = Val(NullCheckString(dr("AprUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_MayUtil2 = Val(NullCheckString(dr("MayUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_JunUtil2 = Val(NullCheckString(dr("JunUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_JulUtil2 = Val(NullCheckString(dr("JulUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_AugUtil2 = Val(NullCheckString(dr("AugUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_SepUtil2 = Val(NullCheckString(dr("SepUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_OctUtil2 = Val(NullCheckString(dr("OctUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_NovUtil2 = Val(NullCheckString(dr("NovUtil2")))
        Catch ex As Exception

        End Try

        Try
            PVT_DecUtil2 = Val(NullCheckString(dr("DecUtil2")))
        Catch ex As Exception

        End Try

        ' The third total is again read as stored in the row.
        Try
            PVT_TotUtil2 = Val(NullCheckString(dr("TotUtil2")))
        Catch ex As Exception

        End Try

        ' Taxable is read last but independently of every other column; a missing Taxable column
        ' leaves the field at its earlier value, which is 0 on an object made with the
        ' parameterless constructor.
        Try
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception

        End Try
    End Sub

End Class
