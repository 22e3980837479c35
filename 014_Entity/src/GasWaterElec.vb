''' <summary>
''' Holds one record of gas, electricity and water values, with the recovered and Texable amounts,
''' two date ranges (AStartDate/AEndDate and FStartDate/FEndDate) and the assessee it belongs to.
''' Each field can be read in three ways: by a case-insensitive name through Value, by typed
''' properties, or by the inherited Pvt_Position through CurrObjVal, GetObjName and
''' CurrObjOleDataType. Those three position methods share the same 0 to 10 numbering. A caller that
''' sets one position therefore gets the value, column name and OLE DB type of the same field.
''' DataSetToEntity fills the fields from a DataRow whose column names match those returned by
''' GetObjName.
''' </summary>
<Serializable()>
Public Class GasWaterElec
    Inherits Entity_BaseClass
    Private PVT_Srno As Integer
    Private PVT_AssesseeId As Integer
    Private PVT_AStartDate As Date
    Private PVT_AEndDate As Date
    Private PVT_FStartDate As Date
    Private PVT_FEndDate As Date
    Private PVT_GasValue As Double
    Private PVT_ElectricityValue As Double
    Private PVT_WaterValue As Double
    Private PVT_Recovered As Double
    Private PVT_Texable As Double
    Public Sub New()
        ' The 11 passed to the base matches the eleven private fields, FieldCount and the position
        ' cases 0 to 10, so adding a field means changing all of them together.
        MyBase.New(11)
        PVT_Srno = 0
        PVT_AssesseeId = 0
        ' The string is turned into a Date by an implicit conversion under the current culture, so
        ' the same text can be read as day 1 of month 4 or as month 1, day 4, depending on the
        ' machine's settings.
        PVT_AStartDate = "1/4/1900"
        PVT_AEndDate = "1/4/1900"
        PVT_FStartDate = "1/4/1900"
        PVT_FEndDate = "1/4/1900"
        PVT_GasValue = 0
        PVT_ElectricityValue = 0
        PVT_WaterValue = 0
        PVT_Recovered = 0
        PVT_Texable = 0
    End Sub
    Public Sub New(PMT_Srno As Integer,
                PMT_AssesseeId As Integer,
                PMT_AStartDate As Date,
                PMT_AEndDate As Date,
                PMT_FStartDate As Date,
                PMT_FEndDate As Date,
                PMT_GasValue As Double,
                PMT_ElectricityValue As Double,
                PMT_WaterValue As Double,
                PMT_Recovered As Double,
                PMT_Texable As Double)
        ' The values are stored exactly as given, with no range or date-order checks, so an end
        ' date earlier than its start date is accepted.
        MyBase.New(11)
        PVT_Srno = PMT_Srno
        PVT_AssesseeId = PMT_AssesseeId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_GasValue = PMT_GasValue
        PVT_ElectricityValue = PMT_ElectricityValue
        PVT_WaterValue = PMT_WaterValue
        PVT_Recovered = PMT_Recovered
        PVT_Texable = PMT_Texable
    End Sub
    Property Srno() As Integer
        Get
            Return PVT_Srno
        End Get
        Set(value As Integer)
            PVT_Srno = value
        End Set
    End Property
    Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(value As Integer)
            PVT_AssesseeId = value
        End Set
    End Property
    Property AStartDate() As Date
        Get
            Return PVT_AStartDate
        End Get
        Set(value As Date)
            PVT_AStartDate = value
        End Set
    End Property
    Property AEndDate() As Date
        Get
            Return PVT_AEndDate
        End Get
        Set(value As Date)
            PVT_AEndDate = value
        End Set
    End Property
    Property FStartDate() As Date
        Get
            Return PVT_FStartDate
        End Get
        Set(value As Date)
            PVT_FStartDate = value
        End Set
    End Property
    Property FEndDate() As Date
        Get
            Return PVT_FEndDate
        End Get
        Set(value As Date)
            PVT_FEndDate = value
        End Set
    End Property
    Property GasValue() As Double
        Get
            Return PVT_GasValue
        End Get
        Set(value As Double)
            PVT_GasValue = value
        End Set
    End Property
    Property ElectricityValue() As Double
        Get
            Return PVT_ElectricityValue
        End Get
        Set(value As Double)
            PVT_ElectricityValue = value
        End Set
    End Property
    Property WaterValue() As Double
        Get
            Return PVT_WaterValue
        End Get
        Set(value As Double)
            PVT_WaterValue = value
        End Set
    End Property
    Property Recovered() As Double
        Get
            Return PVT_Recovered
        End Get
        Set(value As Double)
            PVT_Recovered = value
        End Set
    End Property
    Property Texable() As Double
        Get
            Return PVT_Texable
        End Get
        Set(value As Double)
            PVT_Texable = value
        End Set
    End Property

    ''' <summary>
    ''' The name is upper-cased before matching, so "gasValue" and "GASVALUE" both return
    ''' PVT_GasValue. An unknown name returns an empty string rather than throwing, which is why the
    ''' result is untyped: callers may get an Integer, Date, Double or String. A Nothing FieldName
    ''' fails on ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String)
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
            Case "GASVALUE"
                Return PVT_GasValue
            Case "ELECTRICITYVALUE"
                Return PVT_ElectricityValue
            Case "WATERVALUE"
                Return PVT_WaterValue
            Case "RECOVERED"
                Return PVT_Recovered
            Case "TEXABLE"
                Return PVT_Texable
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The position order here must stay in step with GetObjName and CurrObjOleDataType. For
    ''' example, position 6 gives the gas value, the name "GasValue" and the type Decimal. Any
    ''' position outside 0 to 10 returns an empty string.
    ''' </summary>
    Public Overrides Function CurrObjVal()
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
                Return PVT_GasValue
            Case 7
                Return PVT_ElectricityValue
            Case 8
                Return PVT_WaterValue
            Case 9
                Return PVT_Recovered
            Case 10
                Return PVT_Texable
            Case Else
                Return ""
        End Select
    End Function
    Public Overrides Function GetObjName()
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
                Return "GasValue"
            Case 7
                Return "ElectricityValue"
            Case 8
                Return "WaterValue"
            Case 9
                Return "Recovered"
            Case 10
                Return "Texable"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Every numeric field is reported as Decimal, including the Integer fields Srno and AssesseeId
    ''' and the Double amounts. The four date fields are reported as Date.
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
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' This is a fixed count equal to the number of positions handled by the three position
    ''' methods.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 11
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Each column is read in its own Try block. A missing column or a failed conversion therefore
    ''' leaves only that field at its earlier value, which is the constructor default on a fresh
    ''' object, and loading continues with the next column.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val reads leading numeric characters and always treats '.' as the decimal point. For
            ' example, "12.5abc" gives 12.5, "1,5" gives 1 and "" gives 0. Assigning the Double
            ' result to an Integer rounds half to even, so "7.5" becomes 8 and "6.5" becomes 6.
            PVT_Srno = Val(NullCheckString(dr("Srno")))
        Catch ex As Exception
        End Try
        Try
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
            ' Date columns go through NullCheckDate rather than Val, so they never pass through
            ' the numeric parsing used for the other fields.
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
            ' The Double amounts keep their fraction, because no rounding happens here, unlike in
            ' Srno and AssesseeId.
            PVT_GasValue = Val(NullCheckString(dr("GasValue")))
        Catch ex As Exception
        End Try
        Try
            PVT_ElectricityValue = Val(NullCheckString(dr("ElectricityValue")))
        Catch ex As Exception
        End Try
        Try
            PVT_WaterValue = Val(NullCheckString(dr("WaterValue")))
        Catch ex As Exception
        End Try
        Try
            PVT_Recovered = Val(NullCheckString(dr("Recovered")))
        Catch ex As Exception
        End Try
        Try
            PVT_Texable = Val(NullCheckString(dr("Texable")))
        Catch ex As Exception
        End Try


    End Sub
End Class
