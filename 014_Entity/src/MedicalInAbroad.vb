''' <summary>
''' Holds one record of thirteen values (three integers, four dates and six doubles) and exposes
''' them in three ways: typed properties, lookup by name through Value, and lookup by position
''' through the overridden CurrObjVal, GetObjName and CurrObjOleDataType. All three overrides switch
''' on the inherited Pvt_Position with the same 0 to 12 ordering, so one position gives the value,
''' the column name and the OleDb type of the same field. A caller can step that position to walk
''' the record as name, value and type triples. DataSetToEntity fills the fields from a DataRow
''' whose column names match the strings GetObjName returns.
''' </summary>
<Serializable()> _
Public Class MedicalInAbroad
    Inherits Entity_BaseClass

    Public Sub New()
        ' The 13 passed to the base matches the thirteen positions, 0 to 12, that the
        ' position-driven overrides below handle, and the value FieldCount returns.
        MyBase.New(13)
    End Sub

    ''' <summary>
    ''' Arguments map one to one, in order, onto the backing fields, so their order must follow the
    ''' parameter list rather than the position numbering, although the two happen to agree here.
    ''' </summary>
    Public Sub New(ByVal PMT_Srno As Integer, ByVal PMT_AssesseeId As Integer, ByVal PMT_AStartDate As Date, ByVal PMT_AEndDate As Date, ByVal PMT_FStartDate As Date, ByVal PMT_FEndDate As Date, ByVal PMT_TreatmentTotal As Double, ByVal PMT_RBIPermitted As Double, ByVal PMT_BoardingLodging As Double, ByVal PMT_RBIBoarding As Integer, ByVal PMT_GrossSalary As Double, ByVal PMT_TravelingExpences As Double, ByVal PMT_Taxable As Double)
        MyBase.New(13)
        PVT_Srno = PMT_Srno
        PVT_AssesseeId = PMT_AssesseeId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_TreatmentTotal = PMT_TreatmentTotal
        PVT_RBIPermitted = PMT_RBIPermitted
        PVT_BoardingLodging = PMT_BoardingLodging
        PVT_RBIBoarding = PMT_RBIBoarding
        PVT_GrossSalary = PMT_GrossSalary
        PVT_TravelingExpences = PMT_TravelingExpences
        PVT_Taxable = PMT_Taxable
    End Sub

    Private PVT_Srno As Integer = 0
    Public Property Srno() As Integer
        Get
            Return PVT_Srno
        End Get
        Set(ByVal value As Integer)
            PVT_Srno = value
        End Set
    End Property

    Private PVT_AssesseeId As Integer = 0
    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(ByVal value As Integer)
            PVT_AssesseeId = value
        End Set
    End Property

    ''' <summary>
    ''' The string literal is converted to a Date when the field is initialized, so every date field
    ''' starts at the same non-empty value rather than Date.MinValue until it is set or loaded.
    ''' </summary>
    Private PVT_AStartDate As Date = "1/4/1900"
    Public Property AStartDate() As Date
        Get
            Return PVT_AStartDate
        End Get
        Set(ByVal value As Date)
            PVT_AStartDate = value
        End Set
    End Property

    Private PVT_AEndDate As Date = "1/4/1900"
    Public Property AEndDate() As Date
        Get
            Return PVT_AEndDate
        End Get
        Set(ByVal value As Date)
            PVT_AEndDate = value
        End Set
    End Property

    Private PVT_FStartDate As Date = "1/4/1900"
    Public Property FStartDate() As Date
        Get
            Return PVT_FStartDate
        End Get
        Set(ByVal value As Date)
            PVT_FStartDate = value
        End Set
    End Property

    Private PVT_FEndDate As Date = "1/4/1900"
    Public Property FEndDate() As Date
        Get
            Return PVT_FEndDate
        End Get
        Set(ByVal value As Date)
            PVT_FEndDate = value
        End Set
    End Property

    Private PVT_TreatmentTotal As Double = 0.0
    Public Property TreatmentTotal() As Double
        Get
            Return PVT_TreatmentTotal
        End Get
        Set(ByVal value As Double)
            PVT_TreatmentTotal = value
        End Set
    End Property

    Private PVT_RBIPermitted As Double = 0.0
    Public Property RBIPermitted() As Double
        Get
            Return PVT_RBIPermitted
        End Get
        Set(ByVal value As Double)
            PVT_RBIPermitted = value
        End Set
    End Property

    Private PVT_BoardingLodging As Double = 0.0
    Public Property BoardingLodging() As Double
        Get
            Return PVT_BoardingLodging
        End Get
        Set(ByVal value As Double)
            PVT_BoardingLodging = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other amounts this one is an Integer, so a fractional value loaded through Val is
    ''' rounded on assignment, for example 6.5 becomes 6 and 7.5 becomes 8 under banker's rounding.
    ''' </summary>
    Private PVT_RBIBoarding As Integer = 0
    Public Property RBIBoarding() As Integer
        Get
            Return PVT_RBIBoarding
        End Get
        Set(ByVal value As Integer)
            PVT_RBIBoarding = value
        End Set
    End Property

    Private PVT_GrossSalary As Double = 0.0
    Public Property GrossSalary() As Double
        Get
            Return PVT_GrossSalary
        End Get
        Set(ByVal value As Double)
            PVT_GrossSalary = value
        End Set
    End Property

    Private PVT_TravelingExpences As Double = 0.0
    Public Property TravelingExpences() As Double
        Get
            Return PVT_TravelingExpences
        End Get
        Set(ByVal value As Double)
            PVT_TravelingExpences = value
        End Set
    End Property

    Private PVT_Taxable As Double = 0.0
    Public Property Taxable() As Double
        Get
            Return PVT_Taxable
        End Get
        Set(ByVal value As Double)
            PVT_Taxable = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the boxed field value for a column name, matched without regard to case because the
    ''' name is upper-cased first; "srno" and "SRNO" both return PVT_Srno.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As System.Object
        ' A Nothing FieldName throws here when ToUpper is called, before any case is tested.
        Select Case FieldName.ToUpper
            Case "SRNO"
                Return PVT_Srno
            Case "ASSESSEEID"
                Return PVT_AssesseeId
            Case "ASTARTDATE"
                Return PVT_AStartDate
            Case "AENDDATE"
                Return PVT_AEndDate
            Case "FSTARTDATE"
                Return PVT_FStartDate
            Case "FENDDATE"
                Return PVT_FEndDate
            Case "TREATMENTTOTAL"
                Return PVT_TreatmentTotal
            Case "RBIPERMITTED"
                Return PVT_RBIPermitted
            Case "BOARDINGLODGING"
                Return PVT_BoardingLodging
            Case "RBIBOARDING"
                Return PVT_RBIBoarding
            Case "GROSSSALARY"
                Return PVT_GrossSalary
            Case "TRAVELINGEXPENCES"
                Return PVT_TravelingExpences
            Case "TAXABLE"
                Return PVT_Taxable
            ' An unrecognised name yields an empty string rather than Nothing, so callers get a
            ' String back instead of the field's own type.
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Reads the value at the current Pvt_Position; positions outside 0 to 12 return an empty
    ''' string, the same fallback that Value and GetObjName use.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0
                Return PVT_Srno
            Case 1
                Return PVT_AssesseeId
            Case 2
                Return PVT_AStartDate
            Case 3
                Return PVT_AEndDate
            Case 4
                Return PVT_FStartDate
            Case 5
                Return PVT_FEndDate
            Case 6
                Return PVT_TreatmentTotal
            Case 7
                Return PVT_RBIPermitted
            Case 8
                Return PVT_BoardingLodging
            Case 9
                Return PVT_RBIBoarding
            Case 10
                Return PVT_GrossSalary
            Case 11
                Return PVT_TravelingExpences
            Case 12
                Return PVT_Taxable
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the column name for the current position, spelled exactly as DataSetToEntity indexes
    ''' the DataRow, so a name read here can be used to look the column up again.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "Srno"
            Case 1
                Return "AssesseeId"
            Case 2
                Return "AStartDate"
            Case 3
                Return "AEndDate"
            Case 4
                Return "FStartDate"
            Case 5
                Return "FEndDate"
            Case 6
                Return "TreatmentTotal"
            Case 7
                Return "RBIPermitted"
            Case 8
                Return "BoardingLodging"
            Case 9
                Return "RBIBoarding"
            Case 10
                Return "GrossSalary"
            Case 11
                Return "TravelingExpences"
            Case 12
                Return "Taxable"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Every number maps to OleDbType.Decimal, including the Integer fields Srno, AssesseeId and
    ''' RBIBoarding, and the four dates map to OleDbType.Date; positions 2 to 5 are the only Date
    ''' entries.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.Decimal
            Case 1
                Return OleDb.OleDbType.Decimal
            Case 2
                Return OleDb.OleDbType.Date
            Case 3
                Return OleDb.OleDbType.Date
            Case 4
                Return OleDb.OleDbType.Date
            Case 5
                Return OleDb.OleDbType.Date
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
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the constant 13, the number of positions the position-driven overrides recognise.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 13
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Copies each column into its field. Each assignment sits in its own Try, so a missing column
    ''' (the DataRow indexer throws for an unknown name) or a failed conversion leaves only that
    ''' field at its previous value, and the remaining fields still load.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val reads the leading numeric part of the string, so "42" gives 42, "12.5x" gives
            ' 12.5 and an empty string gives 0; the Double result is then narrowed to the Integer
            ' field.
            PVT_Srno = Val(NullCheckString(dr("Srno")))
        Catch ex As Exception
        End Try
        Try
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
            ' Dates go through NullCheckDate instead of Val, because Val would drop everything
            ' after the first non-numeric character of a date string.
            PVT_AStartDate = NullCheckDate(dr("AStartDate"))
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
            PVT_TreatmentTotal = Val(NullCheckString(dr("TreatmentTotal")))
        Catch ex As Exception
        End Try
        Try
            PVT_RBIPermitted = Val(NullCheckString(dr("RBIPermitted")))
        Catch ex As Exception
        End Try
        Try
            PVT_BoardingLodging = Val(NullCheckString(dr("BoardingLodging")))
        Catch ex As Exception
        End Try
        Try
            PVT_RBIBoarding = Val(NullCheckString(dr("RBIBoarding")))
        Catch ex As Exception
        End Try
        Try
            PVT_GrossSalary = Val(NullCheckString(dr("GrossSalary")))
        Catch ex As Exception
        End Try
        Try
            PVT_TravelingExpences = Val(NullCheckString(dr("TravelingExpences")))
        Catch ex As Exception
        End Try
        Try
            ' Taxable is loaded last, but the order does not matter because no field is derived
            ' from another here.
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception
        End Try
    End Sub

End Class
