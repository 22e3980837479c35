''' <summary>
''' Holds one serializable record for an assessee and a head over a start and end date, with Gross,
''' Qual and Ded amounts for each calendar month plus stored Tot and Taxable figures. Values come in
''' through the full constructor, the property setters, or DataSetToEntity, which copies same-named
''' columns from a DataRow. Values go out through the typed properties, the name-keyed Value lookup,
''' or three overrides of Entity_BaseClass members: CurrObjVal, GetObjName and CurrObjOleDataType.
''' All three read the inherited Pvt_Position and share one numbering of positions 0 to 41, so for
''' any position they return a matching value, name and OleDb type. That count of 42 also goes to
''' the base constructor and comes back from FieldCount, so adding, removing or reordering a field
''' means changing all of these in step.
''' </summary>
<System.Serializable()> _
Public Class MonthlyDedHead : Inherits Entity_BaseClass
#Region "Variable Decleration"
    ''' <summary>
    ''' AssesseeID and HeadId start at 0, which is also what Val gives in DataSetToEntity when a
    ''' column's text has no leading number. A 0 here can therefore mean either never set or blank
    ''' source data.
    ''' </summary>
    Private PVT_AssesseeID As Integer = 0
    Private PVT_HeadId As Integer = 0
    Private PVT_HeadName As String
    ''' <summary>
    ''' Both dates default to a DateTime converted from this fixed string when the object is built.
    ''' Visual Basic converts String to Date using the current culture, so the day and month this
    ''' becomes can differ between machines. The constructor's string date arguments are read the
    ''' same way.
    ''' </summary>
    Private PVT_StartDate As DateTime = "01/04/1900"
    Private PVT_EndDate As DateTime = "01/04/1900"
    ''' <summary>
    ''' Each month from Jan to Dec keeps three Double amounts, Gross, Qual and Ded, declared in
    ''' calendar order. That same Jan-to-Dec, Gross-Qual-Ded order fixes their positions 4 to 39 in
    ''' the position-keyed methods.
    ''' </summary>
    Private PVT_JanGrossAmt As Double = 0
    Private PVT_JanQualAmt As Double = 0
    Private PVT_JanDedAmt As Double = 0
    Private PVT_FebGrossAmt As Double = 0
    Private PVT_FebQualAmt As Double = 0
    Private PVT_FebDedAmt As Double = 0
    Private PVT_MarGrossAmt As Double = 0
    Private PVT_MarQualAmt As Double = 0
    Private PVT_MarDedAmt As Double = 0
    Private PVT_AprGrossAmt As Double = 0
    Private PVT_AprQualAmt As Double = 0
    Private PVT_AprDedAmt As Double = 0
    Private PVT_MayGrossAmt As Double = 0
    Private PVT_MayQualAmt As Double = 0
    Private PVT_MayDedAmt As Double = 0
    Private PVT_JunGrossAmt As Double = 0
    Private PVT_JunQualAmt As Double = 0
    Private PVT_JunDedAmt As Double = 0
    Private PVT_JulGrossAmt As Double = 0
    Private PVT_JulQualAmt As Double = 0
    Private PVT_JulDedAmt As Double = 0
    Private PVT_AugGrossAmt As Double = 0
    Private PVT_AugQualAmt As Double = 0
    Private PVT_AugDedAmt As Double = 0
    Private PVT_SepGrossAmt As Double = 0
    Private PVT_SepQualAmt As Double = 0
    Private PVT_SepDedAmt As Double = 0
    Private PVT_OctGrossAmt As Double = 0
    Private PVT_OctQualAmt As Double = 0
    Private PVT_OctDedAmt As Double = 0
    Private PVT_NovGrossAmt As Double = 0
    Private PVT_NovQualAmt As Double = 0
    Private PVT_NovDedAmt As Double = 0
    Private PVT_DecGrossAmt As Double = 0
    Private PVT_DecQualAmt As Double = 0
    Private PVT_DecDedAmt As Double = 0
    ''' <summary>
    ''' Tot and Taxable are stored figures, not sums. Nothing in this class adds up the monthly
    ''' amounts, so these keep whatever the constructor, a setter or DataSetToEntity last put there,
    ''' and changing a month leaves them untouched.
    ''' </summary>
    Private PVT_Tot As Double = 0
    Private PVT_Taxable As Double = 0

#End Region

    ''' <summary>
    ''' Leaves every field at its declared default. The 42 passed on is the same count that
    ''' FieldCount returns and that positions 0 to 41 cover in CurrObjVal, GetObjName and
    ''' CurrObjOleDataType.
    ''' </summary>
    Public Sub New()
        MyBase.New(42)
    End Sub

    ''' <summary>
    ''' Sets the stored values in one call, with the numeric and date arguments in the same order as
    ''' positions 0 to 41. The date arguments arrive as Strings and are converted to DateTime on
    ''' assignment. Text that Visual Basic cannot read as a date throws InvalidCastException, and no
    ''' object is produced.
    ''' </summary>
    Public Sub New(ByVal PMT_AssesseeID As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_HeadName As String, ByVal PMT_StartDate As String, ByVal PMT_EndDate As String, ByVal PMT_JanGrossAmt As Double, ByVal PMT_JanQualAmt As Double, ByVal PMT_JanDedAmt As Double, _
    ByVal PMT_FebGrossAmt As Double, ByVal PMT_FebQualAmt As Double, ByVal PMT_FebDedAmt As Double, ByVal PMT_MarGrossAmt As Double, ByVal PMT_MarQualAmt As Double, ByVal PMT_MarDedAmt As Double, ByVal PMT_AprGrossAmt As Double, ByVal PMT_AprQualAmt As Double, _
    ByVal PMT_AprDedAmt As Double, ByVal PMT_MayGrossAmt As Double, ByVal PMT_MayQualAmt As Double, ByVal PMT_MayDedAmt As Double, ByVal PMT_JunGrossAmt As Double, ByVal PMT_JunQualAmt As Double, ByVal PMT_JunDedAmt As Double, ByVal PMT_JulGrossAmt As Double, _
    ByVal PMT_JulQualAmt As Double, ByVal PMT_JulDedAmt As Double, ByVal PMT_AugGrossAmt As Double, ByVal PMT_AugQualAmt As Double, ByVal PMT_AugDedAmt As Double, ByVal PMT_SepGrossAmt As Double, ByVal PMT_SepQualAmt As Double, ByVal PMT_SepDedAmt As Double, _
    ByVal PMT_OctGrossAmt As Double, ByVal PMT_OctQualAmt As Double, ByVal PMT_OctDedAmt As Double, ByVal PMT_NovGrossAmt As Double, ByVal PMT_NovQualAmt As Double, ByVal PMT_NovDedAmt As Double, ByVal PMT_DecGrossAmt As Double, ByVal PMT_DecQualAmt As Double, _
    ByVal PMT_DecDedAmt As Double, ByVal PMT_Tot As Double, ByVal PMT_Taxable As Double)
        MyBase.New(42)
        PVT_AssesseeID = PMT_AssesseeID
        PVT_HeadId = PMT_HeadId
        ' This is an implicit String-to-DateTime conversion that follows the current culture's
        ' date order, so the same text can land on different dates under different regional
        ' settings.
        PVT_StartDate = PMT_StartDate
        PVT_EndDate = PMT_EndDate
        PVT_JanGrossAmt = PMT_JanGrossAmt
        PVT_JanQualAmt = PMT_JanQualAmt
        PVT_JanDedAmt = PMT_JanDedAmt
        PVT_FebGrossAmt = PMT_FebGrossAmt
        PVT_FebQualAmt = PMT_FebQualAmt
        PVT_FebDedAmt = PMT_FebDedAmt
        PVT_MarGrossAmt = PMT_MarGrossAmt
        PVT_MarQualAmt = PMT_MarQualAmt
        PVT_MarDedAmt = PMT_MarDedAmt
        PVT_AprGrossAmt = PMT_AprGrossAmt
        PVT_AprQualAmt = PMT_AprQualAmt
        PVT_AprDedAmt = PMT_AprDedAmt
        PVT_MayGrossAmt = PMT_MayGrossAmt
        PVT_MayQualAmt = PMT_MayQualAmt
        PVT_MayDedAmt = PMT_MayDedAmt
        PVT_JunGrossAmt = PMT_JunGrossAmt
        PVT_JunQualAmt = PMT_JunQualAmt
        PVT_JunDedAmt = PMT_JunDedAmt
        PVT_JulGrossAmt = PMT_JulGrossAmt
        PVT_JulQualAmt = PMT_JulQualAmt
        PVT_JulDedAmt = PMT_JulDedAmt
        PVT_AugGrossAmt = PMT_AugGrossAmt
        PVT_AugQualAmt = PMT_AugQualAmt
        PVT_AugDedAmt = PMT_AugDedAmt
        PVT_SepGrossAmt = PMT_SepGrossAmt
        PVT_SepQualAmt = PMT_SepQualAmt
        PVT_SepDedAmt = PMT_SepDedAmt
        PVT_OctGrossAmt = PMT_OctGrossAmt
        PVT_OctQualAmt = PMT_OctQualAmt
        PVT_OctDedAmt = PMT_OctDedAmt
        PVT_NovGrossAmt = PMT_NovGrossAmt
        PVT_NovQualAmt = PMT_NovQualAmt
        PVT_NovDedAmt = PMT_NovDedAmt
        PVT_DecGrossAmt = PMT_DecGrossAmt
        PVT_DecQualAmt = PMT_DecQualAmt
        PVT_DecDedAmt = PMT_DecDedAmt
        ' Tot and Taxable are taken as given and are not checked against the twelve months of
        ' amounts passed above.
        PVT_Tot = PMT_Tot
        PVT_Taxable = PMT_Taxable
    End Sub

#Region "Property Decleration"

    ''' <summary>
    ''' Plain get and set pairs follow for every stored value. None of them validates or converts,
    ''' so any Integer is accepted here, including 0 or a negative.
    ''' </summary>
    Public Property AssesseeID() As Integer
        Set(ByVal value As Integer)
            PVT_AssesseeID = value
        End Set
        Get
            Return PVT_AssesseeID
        End Get
    End Property

    Public Property HeadId() As Integer
        Set(ByVal value As Integer)
            PVT_HeadId = value
        End Set
        Get
            Return PVT_HeadId
        End Get
    End Property

    ''' <summary>
    ''' StartDate and EndDate are set independently, so nothing keeps StartDate on or before
    ''' EndDate. An object never given dates reports the field-initializer default for both.
    ''' </summary>
    Public Property StartDate() As DateTime
        Set(ByVal value As DateTime)
            PVT_StartDate = value
        End Set
        Get
            Return PVT_StartDate
        End Get
    End Property

    Public Property EndDate() As DateTime
        Set(ByVal value As DateTime)
            PVT_EndDate = value
        End Set
        Get
            Return PVT_EndDate
        End Get
    End Property

    ''' <summary>
    ''' Month amount properties run from Jan to Dec, three per month. Setting one does not change
    ''' Tot or Taxable, and no rule ties Qual or Ded to Gross.
    ''' </summary>
    Public Property JanGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_JanGrossAmt = value
        End Set
        Get
            Return PVT_JanGrossAmt
        End Get
    End Property

    Public Property JanQualAmt() As Double
        Set(ByVal value As Double)
            PVT_JanQualAmt = value
        End Set
        Get
            Return PVT_JanQualAmt
        End Get
    End Property

    Public Property JanDedAmt() As Double
        Set(ByVal value As Double)
            PVT_JanDedAmt = value
        End Set
        Get
            Return PVT_JanDedAmt
        End Get
    End Property

    Public Property FebGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_FebGrossAmt = value
        End Set
        Get
            Return PVT_FebGrossAmt
        End Get
    End Property

    Public Property FebQualAmt() As Double
        Set(ByVal value As Double)
            PVT_FebQualAmt = value
        End Set
        Get
            Return PVT_FebQualAmt
        End Get
    End Property

    Public Property FebDedAmt() As Double
        Set(ByVal value As Double)
            PVT_FebDedAmt = value
        End Set
        Get
            Return PVT_FebDedAmt
        End Get
    End Property

    Public Property MarGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_MarGrossAmt = value
        End Set
        Get
            Return PVT_MarGrossAmt
        End Get
    End Property

    Public Property MarQualAmt() As Double
        Set(ByVal value As Double)
            PVT_MarQualAmt = value
        End Set
        Get
            Return PVT_MarQualAmt
        End Get
    End Property

    Public Property MarDedAmt() As Double
        Set(ByVal value As Double)
            PVT_MarDedAmt = value
        End Set
        Get
            Return PVT_MarDedAmt
        End Get
    End Property

    Public Property AprGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_AprGrossAmt = value
        End Set
        Get
            Return PVT_AprGrossAmt
        End Get
    End Property

    Public Property AprQualAmt() As Double
        Set(ByVal value As Double)
            PVT_AprQualAmt = value
        End Set
        Get
            Return PVT_AprQualAmt
        End Get
    End Property

    Public Property AprDedAmt() As Double
        Set(ByVal value As Double)
            PVT_AprDedAmt = value
        End Set
        Get
            Return PVT_AprDedAmt
        End Get
    End Property

    Public Property MayGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_MayGrossAmt = value
        End Set
        Get
            Return PVT_MayGrossAmt
        End Get
    End Property

    Public Property MayQualAmt() As Double
        Set(ByVal value As Double)
            PVT_MayQualAmt = value
        End Set
        Get
            Return PVT_MayQualAmt
        End Get
    End Property

    Public Property MayDedAmt() As Double
        Set(ByVal value As Double)
            PVT_MayDedAmt = value
        End Set
        Get
            Return PVT_MayDedAmt
        End Get
    End Property

    Public Property JunGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_JunGrossAmt = value
        End Set
        Get
            Return PVT_JunGrossAmt
        End Get
    End Property

    Public Property JunQualAmt() As Double
        Set(ByVal value As Double)
            PVT_JunQualAmt = value
        End Set
        Get
            Return PVT_JunQualAmt
        End Get
    End Property

    Public Property JunDedAmt() As Double
        Set(ByVal value As Double)
            PVT_JunDedAmt = value
        End Set
        Get
            Return PVT_JunDedAmt
        End Get
    End Property

    Public Property JulGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_JulGrossAmt = value
        End Set
        Get
            Return PVT_JulGrossAmt
        End Get
    End Property

    Public Property JulQualAmt() As Double
        Set(ByVal value As Double)
            PVT_JulQualAmt = value
        End Set
        Get
            Return PVT_JulQualAmt
        End Get
    End Property

    Public Property JulDedAmt() As Double
        Set(ByVal value As Double)
            PVT_JulDedAmt = value
        End Set
        Get
            Return PVT_JulDedAmt
        End Get
    End Property

    Public Property AugGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_AugGrossAmt = value
        End Set
        Get
            Return PVT_AugGrossAmt
        End Get
    End Property

    Public Property AugQualAmt() As Double
        Set(ByVal value As Double)
            PVT_AugQualAmt = value
        End Set
        Get
            Return PVT_AugQualAmt
        End Get
    End Property

    Public Property AugDedAmt() As Double
        Set(ByVal value As Double)
            PVT_AugDedAmt = value
        End Set
        Get
            Return PVT_AugDedAmt
        End Get
    End Property

    Public Property SepGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_SepGrossAmt = value
        End Set
        Get
            Return PVT_SepGrossAmt
        End Get
    End Property

    Public Property SepQualAmt() As Double
        Set(ByVal value As Double)
            PVT_SepQualAmt = value
        End Set
        Get
            Return PVT_SepQualAmt
        End Get
    End Property

    Public Property SepDedAmt() As Double
        Set(ByVal value As Double)
            PVT_SepDedAmt = value
        End Set
        Get
            Return PVT_SepDedAmt
        End Get
    End Property

    Public Property OctGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_OctGrossAmt = value
        End Set
        Get
            Return PVT_OctGrossAmt
        End Get
    End Property

    Public Property OctQualAmt() As Double
        Set(ByVal value As Double)
            PVT_OctQualAmt = value
        End Set
        Get
            Return PVT_OctQualAmt
        End Get
    End Property

    Public Property OctDedAmt() As Double
        Set(ByVal value As Double)
            PVT_OctDedAmt = value
        End Set
        Get
            Return PVT_OctDedAmt
        End Get
    End Property

    Public Property NovGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_NovGrossAmt = value
        End Set
        Get
            Return PVT_NovGrossAmt
        End Get
    End Property

    Public Property NovQualAmt() As Double
        Set(ByVal value As Double)
            PVT_NovQualAmt = value
        End Set
        Get
            Return PVT_NovQualAmt
        End Get
    End Property

    Public Property NovDedAmt() As Double
        Set(ByVal value As Double)
            PVT_NovDedAmt = value
        End Set
        Get
            Return PVT_NovDedAmt
        End Get
    End Property

    Public Property DecGrossAmt() As Double
        Set(ByVal value As Double)
            PVT_DecGrossAmt = value
        End Set
        Get
            Return PVT_DecGrossAmt
        End Get
    End Property

    Public Property DecQualAmt() As Double
        Set(ByVal value As Double)
            PVT_DecQualAmt = value
        End Set
        Get
            Return PVT_DecQualAmt
        End Get
    End Property

    Public Property DecDedAmt() As Double
        Set(ByVal value As Double)
            PVT_DecDedAmt = value
        End Set
        Get
            Return PVT_DecDedAmt
        End Get
    End Property

    ''' <summary>
    ''' Returns only the stored figure. A caller that changes a monthly amount has to set Tot itself
    ''' if the two are to agree.
    ''' </summary>
    Public Property Tot() As Double
        Set(ByVal value As Double)
            PVT_Tot = value
        End Set
        Get
            Return PVT_Tot
        End Get
    End Property

    ''' <summary>
    ''' Like Tot, Taxable is only what was last stored; nothing here derives it from Tot or the
    ''' months.
    ''' </summary>
    Public Property Taxable() As Double
        Set(ByVal value As Double)
            PVT_Taxable = value
        End Set
        Get
            Return PVT_Taxable
        End Get
    End Property

#End Region

#Region "Entity_BaseClass Implemented"

    ''' <summary>
    ''' Looks up a stored value by column name without regard to case. FieldName is upper-cased and
    ''' matched against upper-case labels, so Value("janGrossAmt") becomes JANGROSSAMT and returns
    ''' PVT_JanGrossAmt boxed as a Double. The runtime type of the result follows the field: Integer
    ''' for the two ids, DateTime for the dates, Double for the rest. A Nothing FieldName throws
    ''' NullReferenceException at ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper()
            Case "ASSESSEEID" : Return PVT_AssesseeID
            Case "HEADID" : Return PVT_HeadId
            Case "STARTDATE" : Return PVT_StartDate
            Case "ENDDATE" : Return PVT_EndDate
            Case "JANGROSSAMT" : Return PVT_JanGrossAmt
            Case "JANQUALAMT" : Return PVT_JanQualAmt
            Case "JANDEDAMT" : Return PVT_JanDedAmt
            Case "FEBGROSSAMT" : Return PVT_FebGrossAmt
            Case "FEBQUALAMT" : Return PVT_FebQualAmt
            Case "FEBDEDAMT" : Return PVT_FebDedAmt
            Case "MARGROSSAMT" : Return PVT_MarGrossAmt
            Case "MARQUALAMT" : Return PVT_MarQualAmt
            Case "MARDEDAMT" : Return PVT_MarDedAmt
            Case "APRGROSSAMT" : Return PVT_AprGrossAmt
            Case "APRQUALAMT" : Return PVT_AprQualAmt
            Case "APRDEDAMT" : Return PVT_AprDedAmt
            Case "MAYGROSSAMT" : Return PVT_MayGrossAmt
            Case "MAYQUALAMT" : Return PVT_MayQualAmt
            Case "MAYDEDAMT" : Return PVT_MayDedAmt
            Case "JUNGROSSAMT" : Return PVT_JunGrossAmt
            Case "JUNQUALAMT" : Return PVT_JunQualAmt
            Case "JUNDEDAMT" : Return PVT_JunDedAmt
            Case "JULGROSSAMT" : Return PVT_JulGrossAmt
            Case "JULQUALAMT" : Return PVT_JulQualAmt
            Case "JULDEDAMT" : Return PVT_JulDedAmt
            Case "AUGGROSSAMT" : Return PVT_AugGrossAmt
            Case "AUGQUALAMT" : Return PVT_AugQualAmt
            Case "AUGDEDAMT" : Return PVT_AugDedAmt
            Case "SEPGROSSAMT" : Return PVT_SepGrossAmt
            Case "SEPQUALAMT" : Return PVT_SepQualAmt
            Case "SEPDEDAMT" : Return PVT_SepDedAmt
            Case "OCTGROSSAMT" : Return PVT_OctGrossAmt
            Case "OCTQUALAMT" : Return PVT_OctQualAmt
            Case "OCTDEDAMT" : Return PVT_OctDedAmt
            Case "NOVGROSSAMT" : Return PVT_NovGrossAmt
            Case "NOVQUALAMT" : Return PVT_NovQualAmt
            Case "NOVDEDAMT" : Return PVT_NovDedAmt
            Case "DECGROSSAMT" : Return PVT_DecGrossAmt
            Case "DECQUALAMT" : Return PVT_DecQualAmt
            Case "DECDEDAMT" : Return PVT_DecDedAmt
            Case "TOT" : Return PVT_Tot
            Case "TAXABLE" : Return PVT_Taxable
            ' An unmatched name returns an empty String instead of throwing. Every matched field
            ' is an Integer, DateTime or Double, so a String result can only mean the name was not
            ' found.
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the value at the inherited Pvt_Position. The layout is 0 AssesseeID, 1 HeadId, 2
    ''' StartDate and 3 EndDate. For month index m (Jan 0 to Dec 11) and amount k (Gross 0, Qual 1,
    ''' Ded 2), the position is 4 + 3m + k. Tot is 40 and Taxable is 41. For example, Jun Ded is 4 +
    ''' 3*5 + 2 = 21, which returns PVT_JunDedAmt.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0 : Return PVT_AssesseeID
            Case 1 : Return PVT_HeadId
            Case 2 : Return PVT_StartDate
            Case 3 : Return PVT_EndDate
            Case 4 : Return PVT_JanGrossAmt
            Case 5 : Return PVT_JanQualAmt
            Case 6 : Return PVT_JanDedAmt
            Case 7 : Return PVT_FebGrossAmt
            Case 8 : Return PVT_FebQualAmt
            Case 9 : Return PVT_FebDedAmt
            Case 10 : Return PVT_MarGrossAmt
            Case 11 : Return PVT_MarQualAmt
            Case 12 : Return PVT_MarDedAmt
            Case 13 : Return PVT_AprGrossAmt
            Case 14 : Return PVT_AprQualAmt
            Case 15 : Return PVT_AprDedAmt
            Case 16 : Return PVT_MayGrossAmt
            Case 17 : Return PVT_MayQualAmt
            Case 18 : Return PVT_MayDedAmt
            Case 19 : Return PVT_JunGrossAmt
            Case 20 : Return PVT_JunQualAmt
            Case 21 : Return PVT_JunDedAmt
            Case 22 : Return PVT_JulGrossAmt
            Case 23 : Return PVT_JulQualAmt
            Case 24 : Return PVT_JulDedAmt
            Case 25 : Return PVT_AugGrossAmt
            Case 26 : Return PVT_AugQualAmt
            Case 27 : Return PVT_AugDedAmt
            Case 28 : Return PVT_SepGrossAmt
            Case 29 : Return PVT_SepQualAmt
            Case 30 : Return PVT_SepDedAmt
            Case 31 : Return PVT_OctGrossAmt
            Case 32 : Return PVT_OctQualAmt
            Case 33 : Return PVT_OctDedAmt
            Case 34 : Return PVT_NovGrossAmt
            Case 35 : Return PVT_NovQualAmt
            Case 36 : Return PVT_NovDedAmt
            Case 37 : Return PVT_DecGrossAmt
            Case 38 : Return PVT_DecQualAmt
            Case 39 : Return PVT_DecDedAmt
            Case 40 : Return PVT_Tot
            Case 41 : Return PVT_Taxable
            ' A position outside 0 to 41 yields an empty String rather than an exception. That is
            ' the only String this method can return.
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Gives the column name for the current position, using the same layout as CurrObjVal. For
    ''' example, position 21 names JunDedAmt while CurrObjVal returns its value. The names are
    ''' spelled in the same mixed case as the properties and as the columns DataSetToEntity reads,
    ''' for example Tot at 40.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0 : Return "AssesseeID"
            Case 1 : Return "HeadId"
            Case 2 : Return "StartDate"
            Case 3 : Return "EndDate"
            Case 4 : Return "JanGrossAmt"
            Case 5 : Return "JanQualAmt"
            Case 6 : Return "JanDedAmt"
            Case 7 : Return "FebGrossAmt"
            Case 8 : Return "FebQualAmt"
            Case 9 : Return "FebDedAmt"
            Case 10 : Return "MarGrossAmt"
            Case 11 : Return "MarQualAmt"
            Case 12 : Return "MarDedAmt"
            Case 13 : Return "AprGrossAmt"
            Case 14 : Return "AprQualAmt"
            Case 15 : Return "AprDedAmt"
            Case 16 : Return "MayGrossAmt"
            Case 17 : Return "MayQualAmt"
            Case 18 : Return "MayDedAmt"
            Case 19 : Return "JunGrossAmt"
            Case 20 : Return "JunQualAmt"
            Case 21 : Return "JunDedAmt"
            Case 22 : Return "JulGrossAmt"
            Case 23 : Return "JulQualAmt"
            Case 24 : Return "JulDedAmt"
            Case 25 : Return "AugGrossAmt"
            Case 26 : Return "AugQualAmt"
            Case 27 : Return "AugDedAmt"
            Case 28 : Return "SepGrossAmt"
            Case 29 : Return "SepQualAmt"
            Case 30 : Return "SepDedAmt"
            Case 31 : Return "OctGrossAmt"
            Case 32 : Return "OctQualAmt"
            Case 33 : Return "OctDedAmt"
            Case 34 : Return "NovGrossAmt"
            Case 35 : Return "NovQualAmt"
            Case 36 : Return "NovDedAmt"
            Case 37 : Return "DecGrossAmt"
            Case 38 : Return "DecQualAmt"
            Case 39 : Return "DecDedAmt"
            Case 40 : Return "Tot"
            Case 41 : Return "Taxable"
            ' An out-of-range position gives an empty String here too, so a position past 41 reads
            ' back as a blank name as well as a blank value.
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Reports the OleDb type for the current position. The two Integer ids and every Double
    ''' amount, 40 positions in all, report OleDbType.Decimal. Only positions 2 and 3 report
    ''' OleDbType.Date. So the reported type describes the column rather than the .NET type the
    ''' field is held in.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0 : Return Data.OleDb.OleDbType.Decimal
            Case 1 : Return Data.OleDb.OleDbType.Decimal
            Case 2 : Return Data.OleDb.OleDbType.Date
            Case 3 : Return Data.OleDb.OleDbType.Date
            ' From here through 41, every monthly amount plus Tot and Taxable reports Decimal
            ' although each is stored as a Double. A field inserted into the layout needs its own
            ' case at the matching position here, as well as in CurrObjVal and GetObjName.
            Case 4 : Return Data.OleDb.OleDbType.Decimal
            Case 5 : Return Data.OleDb.OleDbType.Decimal
            Case 6 : Return Data.OleDb.OleDbType.Decimal
            Case 7 : Return Data.OleDb.OleDbType.Decimal
            Case 8 : Return Data.OleDb.OleDbType.Decimal
            Case 9 : Return Data.OleDb.OleDbType.Decimal
            Case 10 : Return Data.OleDb.OleDbType.Decimal
            Case 11 : Return Data.OleDb.OleDbType.Decimal
            Case 12 : Return Data.OleDb.OleDbType.Decimal
            Case 13 : Return Data.OleDb.OleDbType.Decimal
            Case 14 : Return Data.OleDb.OleDbType.Decimal
            Case 15 : Return Data.OleDb.OleDbType.Decimal
            Case 16 : Return Data.OleDb.OleDbType.Decimal
            Case 17 : Return Data.OleDb.OleDbType.Decimal
            Case 18 : Return Data.OleDb.OleDbType.Decimal
            Case 19 : Return Data.OleDb.OleDbType.Decimal
            Case 20 : Return Data.OleDb.OleDbType.Decimal
            Case 21 : Return Data.OleDb.OleDbType.Decimal
            Case 22 : Return Data.OleDb.OleDbType.Decimal
            Case 23 : Return Data.OleDb.OleDbType.Decimal
            Case 24 : Return Data.OleDb.OleDbType.Decimal
            Case 25 : Return Data.OleDb.OleDbType.Decimal
            Case 26 : Return Data.OleDb.OleDbType.Decimal
            Case 27 : Return Data.OleDb.OleDbType.Decimal
            Case 28 : Return Data.OleDb.OleDbType.Decimal
            Case 29 : Return Data.OleDb.OleDbType.Decimal
            Case 30 : Return Data.OleDb.OleDbType.Decimal
            Case 31 : Return Data.OleDb.OleDbType.Decimal
            Case 32 : Return Data.OleDb.OleDbType.Decimal
            Case 33 : Return Data.OleDb.OleDbType.Decimal
            Case 34 : Return Data.OleDb.OleDbType.Decimal
            Case 35 : Return Data.OleDb.OleDbType.Decimal
            Case 36 : Return Data.OleDb.OleDbType.Decimal
            Case 37 : Return Data.OleDb.OleDbType.Decimal
            Case 38 : Return Data.OleDb.OleDbType.Decimal
            Case 39 : Return Data.OleDb.OleDbType.Decimal
            Case 40 : Return Data.OleDb.OleDbType.Decimal
            Case 41 : Return Data.OleDb.OleDbType.Decimal
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the fixed number of positions, 42. Keep it equal to the base constructor argument
    ''' and to one more than the highest case, 41, in the three position-keyed methods.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 42
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Copies a DataRow into the fields by column name. Each column is read in its own Try, so a
    ''' failure on one column is swallowed and does not stop the rest. Such a failure could be a
    ''' column missing from the row's table, which makes the DataRow indexer throw. That field keeps
    ''' its previous value. Numbers go through Val, which reads the leading numeric part with a
    ''' period as decimal separator: 12.5kg gives 12.5, 1,5 gives 1, and text with no leading digits
    ''' gives 0.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        ' Val returns a Double, which is narrowed to Integer by rounding to the nearest value,
        ' with ties going to the even one: 3.7 gives 4 and 2.5 gives 2. A value beyond Integer
        ' range throws OverflowException, which is caught, and AssesseeID keeps its old value.
        Try : PVT_AssesseeID = Val(NullCheckString(dr("AssesseeID"))) : Catch ex As Exception : End Try
        ' HeadId goes through the same Double-to-Integer narrowing, so a fractional column value
        ' is rounded rather than truncated.
        Try : PVT_HeadId = Val(NullCheckString(dr("HeadId"))) : Catch ex As Exception : End Try
        ' Dates skip Val and go through NullCheckDate instead, so a date column is never read as a
        ' number. If that call or the assignment throws, StartDate keeps its previous value, which
        ' on a fresh object is the field default.
        Try : PVT_StartDate = NullCheckDate(dr("StartDate")) : Catch ex As Exception : End Try
        Try : PVT_EndDate = NullCheckDate(dr("EndDate")) : Catch ex As Exception : End Try
        ' The thirty-six monthly amounts follow the same Jan-to-Dec, Gross-Qual-Ded pattern, each
        ' reading the column named like its property. Unlike a thrown error, text that reaches Val
        ' with no leading number replaces the old amount with 0.
        Try : PVT_JanGrossAmt = Val(NullCheckString(dr("JanGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_JanQualAmt = Val(NullCheckString(dr("JanQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_JanDedAmt = Val(NullCheckString(dr("JanDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_FebGrossAmt = Val(NullCheckString(dr("FebGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_FebQualAmt = Val(NullCheckString(dr("FebQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_FebDedAmt = Val(NullCheckString(dr("FebDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_MarGrossAmt = Val(NullCheckString(dr("MarGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_MarQualAmt = Val(NullCheckString(dr("MarQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_MarDedAmt = Val(NullCheckString(dr("MarDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_AprGrossAmt = Val(NullCheckString(dr("AprGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_AprQualAmt = Val(NullCheckString(dr("AprQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_AprDedAmt = Val(NullCheckString(dr("AprDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_MayGrossAmt = Val(NullCheckString(dr("MayGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_MayQualAmt = Val(NullCheckString(dr("MayQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_MayDedAmt = Val(NullCheckString(dr("MayDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_JunGrossAmt = Val(NullCheckString(dr("JunGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_JunQualAmt = Val(NullCheckString(dr("JunQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_JunDedAmt = Val(NullCheckString(dr("JunDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_JulGrossAmt = Val(NullCheckString(dr("JulGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_JulQualAmt = Val(NullCheckString(dr("JulQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_JulDedAmt = Val(NullCheckString(dr("JulDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_AugGrossAmt = Val(NullCheckString(dr("AugGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_AugQualAmt = Val(NullCheckString(dr("AugQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_AugDedAmt = Val(NullCheckString(dr("AugDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_SepGrossAmt = Val(NullCheckString(dr("SepGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_SepQualAmt = Val(NullCheckString(dr("SepQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_SepDedAmt = Val(NullCheckString(dr("SepDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_OctGrossAmt = Val(NullCheckString(dr("OctGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_OctQualAmt = Val(NullCheckString(dr("OctQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_OctDedAmt = Val(NullCheckString(dr("OctDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_NovGrossAmt = Val(NullCheckString(dr("NovGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_NovQualAmt = Val(NullCheckString(dr("NovQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_NovDedAmt = Val(NullCheckString(dr("NovDedAmt"))) : Catch ex As Exception : End Try
        Try : PVT_DecGrossAmt = Val(NullCheckString(dr("DecGrossAmt"))) : Catch ex As Exception : End Try
        Try : PVT_DecQualAmt = Val(NullCheckString(dr("DecQualAmt"))) : Catch ex As Exception : End Try
        Try : PVT_DecDedAmt = Val(NullCheckString(dr("DecDedAmt"))) : Catch ex As Exception : End Try
        ' Tot is read from its own column, not summed from the months just loaded. A row whose Tot
        ' disagrees with its monthly columns is therefore kept as it is.
        Try : PVT_Tot = Val(NullCheckString(dr("Tot"))) : Catch ex As Exception : End Try
        ' Each line here is independent, so their order does not matter. However, a renamed column
        ' has to be renamed here, in Value and in GetObjName together, or this read fails silently
        ' and the field keeps its old value.
        Try : PVT_Taxable = Val(NullCheckString(dr("Taxable"))) : Catch ex As Exception : End Try
    End Sub

#End Region

End Class
