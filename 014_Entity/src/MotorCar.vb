''' <summary>
''' Holds one motor car record of 17 fields tied to an AssesseeId. The record can be read three
''' ways: through typed properties, by upper-cased field name, or by the base class position counter
''' Pvt_Position. The base constructor receives 17, and CurrObjVal, GetObjName and
''' CurrObjOleDataType all map positions 0 to 16 to the same fields in the same order, so a caller
''' stepping the position can pair each value with its column name and OLE DB type. DataSetToEntity
''' fills the fields from a DataRow by column name, converting each field separately. Adding,
''' removing or reordering a field means changing the fields, both constructors' count, all three
''' position switches, Value, FieldCount and DataSetToEntity together.
''' </summary>
<Serializable()> Public Class MotorCar
    Inherits Entity_BaseClass

#Region "Member Variables"

    Private PVT_Srno As Integer = 0
    Private PVT_AssesseeId As Integer = 0
    ''' <summary>
    ''' The string literal is converted to a Date when the object is created, using the current
    ''' culture's date format, so whether day or month comes first follows that culture; these
    ''' defaults remain whenever no date is loaded.
    ''' </summary>
    Private PVT_AStartDate As Date = "1/4/1900"
    Private PVT_AEndDate As Date = "1/4/1900"
    Private PVT_FStartDate As Date = "1/4/1900"
    Private PVT_FEndDate As Date = "1/4/1900"
    Private PVT_EmployerExpence As Double = 0
    Private PVT_EmployerDuration As Integer = 0
    Private PVT_EmployeeExpence As Double = 0
    Private PVT_EmployeeDuration As Integer = 0
    ''' <summary>
    ''' Strings start as empty rather than Nothing, so reads by property, name or position return
    ''' text unless a caller or the constructor stores Nothing.
    ''' </summary>
    Private PVT_CarOwner As String = ""
    Private PVT_CarUsage As String = ""
    Private PVT_CarRating As String = ""
    Private PVT_IsDriverProvided As Boolean = False
    Private PVT_Taxable As Double = 0
    Private PVT_CarValue As Double = 0
    Private PVT_Driversalary As Double = 0

#End Region

#Region "Constructor(s)"
    ''' <summary>
    ''' Constructor to create an empty MotorCar Object.
    ''' </summary>
    Sub New()
        ' Passes 17, the number of fields reachable through positions 0 to 16 in the
        ' position-based methods below.
        MyBase.New(17)
    End Sub

    ''' <summary>
    ''' Constructor to a MotorCar Object with all fields initialised with given Values.
    ''' </summary>
    Sub New(ByVal PMT_Srno As Integer, _
            ByVal PMT_AssesseeId As Integer, _
            ByVal PMT_AStartDate As Date, _
            ByVal PMT_AEndDate As Date, _
            ByVal PMT_FStartDate As Date, _
            ByVal PMT_FEndDate As Date, _
            ByVal PMT_EmployerExpence As Double, _
            ByVal PMT_EmployerDuration As Integer, _
            ByVal PMT_EmployeeExpence As Double, _
            ByVal PMT_EmployeeDuration As Integer, _
            ByVal PMT_CarOwner As String, _
            ByVal PMT_CarUsage As String, _
            ByVal PMT_CarRating As String, _
            ByVal PMT_IsDriverProvided As Boolean, _
            ByVal PMT_Taxable As Double, _
            ByVal PMT_CarValue As Double, _
            ByVal PMT_Driversalary As Double)
        ' Uses the same field count as the empty constructor; the values are then copied in table
        ' order with no checks, so dates, amounts and strings are stored exactly as given.
        MyBase.New(17)

        PVT_Srno = PMT_Srno
        PVT_AssesseeId = PMT_AssesseeId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_EmployerExpence = PMT_EmployerExpence
        PVT_EmployerDuration = PMT_EmployerDuration
        PVT_EmployeeExpence = PMT_EmployeeExpence
        PVT_EmployeeDuration = PMT_EmployeeDuration
        PVT_CarOwner = PMT_CarOwner
        PVT_CarUsage = PMT_CarUsage
        PVT_CarRating = PMT_CarRating
        PVT_IsDriverProvided = PMT_IsDriverProvided
        PVT_Taxable = PMT_Taxable
        PVT_CarValue = PMT_CarValue
        PVT_Driversalary = PMT_Driversalary

    End Sub

#End Region

#Region "Property Procedures"

    ''' <summary>
    ''' Every property below is a plain pass-through to its PVT_ field with no validation, so
    ''' negative amounts, any date or a Nothing string are kept as set and later returned by Value
    ''' and CurrObjVal.
    ''' </summary>
    Public Property Srno() As Integer
        Get
            Return PVT_Srno
        End Get
        Set(ByVal Value As Integer)
            PVT_Srno = Value
        End Set
    End Property

    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(ByVal Value As Integer)
            PVT_AssesseeId = Value
        End Set
    End Property

    Public Property AStartDate() As Date
        Get
            Return PVT_AStartDate
        End Get
        Set(ByVal Value As Date)
            PVT_AStartDate = Value
        End Set
    End Property

    Public Property AEndDate() As Date
        Get
            Return PVT_AEndDate
        End Get
        Set(ByVal Value As Date)
            PVT_AEndDate = Value
        End Set
    End Property

    Public Property FStartDate() As Date
        Get
            Return PVT_FStartDate
        End Get
        Set(ByVal Value As Date)
            PVT_FStartDate = Value
        End Set
    End Property

    Public Property FEndDate() As Date
        Get
            Return PVT_FEndDate
        End Get
        Set(ByVal Value As Date)
            PVT_FEndDate = Value
        End Set
    End Property

    Public Property EmployerExpence() As Double
        Get
            Return PVT_EmployerExpence
        End Get
        Set(ByVal Value As Double)
            PVT_EmployerExpence = Value
        End Set
    End Property

    Public Property EmployerDuration() As Integer
        Get
            Return PVT_EmployerDuration
        End Get
        Set(ByVal Value As Integer)
            PVT_EmployerDuration = Value
        End Set
    End Property

    Public Property EmployeeExpence() As Double
        Get
            Return PVT_EmployeeExpence
        End Get
        Set(ByVal Value As Double)
            PVT_EmployeeExpence = Value
        End Set
    End Property

    Public Property EmployeeDuration() As Integer
        Get
            Return PVT_EmployeeDuration
        End Get
        Set(ByVal Value As Integer)
            PVT_EmployeeDuration = Value
        End Set
    End Property

    Public Property CarOwner() As String
        Get
            Return PVT_CarOwner
        End Get
        Set(ByVal Value As String)
            PVT_CarOwner = Value
        End Set
    End Property

    Public Property CarUsage() As String
        Get
            Return PVT_CarUsage
        End Get
        Set(ByVal Value As String)
            PVT_CarUsage = Value
        End Set
    End Property

    Public Property CarRating() As String
        Get
            Return PVT_CarRating
        End Get
        Set(ByVal Value As String)
            PVT_CarRating = Value
        End Set
    End Property

    Public Property IsDriverProvided() As Boolean
        Get
            Return PVT_IsDriverProvided
        End Get
        Set(ByVal Value As Boolean)
            PVT_IsDriverProvided = Value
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

    Public Property CarValue() As Double
        Get
            Return PVT_CarValue
        End Get
        Set(ByVal Value As Double)
            PVT_CarValue = Value
        End Set
    End Property
    Public Property Driversalary() As Double
        Get
            Return PVT_Driversalary
        End Get
        Set(ByVal Value As Double)
            PVT_Driversalary = Value
        End Set
    End Property
#End Region
#Region " Access Field Value by Name "
    ''' <summary>
    ''' Returns a Field value of MotorCar Object by specifying the Field Name as String.
    ''' </summary>
    Public Function Value(ByVal FieldName As String)

        ' Matching is case-insensitive because the name is upper-cased first; for example
        ' "carValue" becomes "CARVALUE" and returns PVT_CarValue. FieldName must not be Nothing,
        ' since ToUpper is called on it. The result is an untyped Object, so callers get the field
        ' boxed in its own type.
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
            Case "EMPLOYEREXPENCE"
                Return PVT_EmployerExpence
            Case "EMPLOYERDURATION"
                Return PVT_EmployerDuration
            Case "EMPLOYEEEXPENCE"
                Return PVT_EmployeeExpence
            Case "EMPLOYEEDURATION"
                Return PVT_EmployeeDuration
            Case "CAROWNER"
                Return PVT_CarOwner
            Case "CARUSAGE"
                Return PVT_CarUsage
            Case "CARRATING"
                Return PVT_CarRating
            Case "ISDRIVERPROVIDED"
                Return PVT_IsDriverProvided
            Case "TAXABLE"
                Return PVT_Taxable
            Case "CARVALUE"
                Return PVT_CarValue
            Case "DRIVERSALARY"
                Return PVT_Driversalary
            ' Any unknown name returns an empty string rather than raising, so a misspelt field
            ' name cannot be told apart from an empty text field.
            Case Else
                Return ""
        End Select

    End Function
#End Region

#Region "Access Field Value by Position"
    ''' <summary>
    ''' Returns a Field value of MotorCar by Field Position(as in Database Table.)
    ''' </summary>
    Public Overrides Function CurrObjVal()

        ' Pvt_Position is the shared cursor read by this method, GetObjName and
        ' CurrObjOleDataType. Position 10, for example, yields PVT_CarOwner here, "CarOwner" from
        ' GetObjName and VarChar from the type method. Positions outside 0 to 16 return an empty
        ' string.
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
                Return PVT_EmployerExpence
            Case 7
                Return PVT_EmployerDuration
            Case 8
                Return PVT_EmployeeExpence
            Case 9
                Return PVT_EmployeeDuration
            Case 10
                Return PVT_CarOwner
            Case 11
                Return PVT_CarUsage
            Case 12
                Return PVT_CarRating
            Case 13
                Return PVT_IsDriverProvided
            Case 14
                Return PVT_Taxable
            Case 15
                Return PVT_CarValue
            Case 16
                Return PVT_Driversalary
            Case Else
                Return ""

        End Select

    End Function

#End Region

#Region "Access Field Names"
    ''' <summary>
    ''' Returns All Field Names of MotorCar in Database table.
    ''' </summary>
    Public Overrides Function GetObjName()

        ' The names returned here are the same column names DataSetToEntity reads from the
        ' DataRow, so a rename must be made in both places.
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
                Return "EmployerExpence"
            Case 7
                Return "EmployerDuration"
            Case 8
                Return "EmployeeExpence"
            Case 9
                Return "EmployeeDuration"
            Case 10
                Return "CarOwner"
            Case 11
                Return "CarUsage"
            Case 12
                Return "CarRating"
            Case 13
                Return "IsDriverProvided"
            Case 14
                Return "Taxable"
            Case 15
                Return "CarValue"
            Case 16
                Return "Driversalary"
            Case Else
                Return ""
        End Select

    End Function

#End Region

#Region "Get Data Type of Entity By Position"
    ''' <summary>
    ''' Returns Data Types of MotorCar as in Database table.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDb.OleDbType

        ' Integer fields such as Srno and the two durations are reported as Decimal, the same as
        ' the Double amounts; the four dates map to Date, the three strings to VarChar and the
        ' driver flag to Boolean.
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
                Return OleDb.OleDbType.VarChar
            Case 11
                Return OleDb.OleDbType.VarChar
            Case 12
                Return OleDb.OleDbType.VarChar
            Case 13
                Return OleDb.OleDbType.Boolean
            Case 14
                Return OleDb.OleDbType.Decimal
            Case 15
                Return OleDb.OleDbType.Decimal
            Case 16
                Return OleDb.OleDbType.Decimal
            Case Else
                Return ""
        End Select

    End Function
#End Region

#Region "Get Count of Fields in Database Table."
    ''' <summary>
    ''' Returns Number of Fields as in Database table.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try

            ' Fixed at 17 to match the count handed to the base constructor and the positions 0 to
            ' 16.
            Return 17

        Catch ex As Exception
            Return 0
        End Try

    End Function
#End Region

#Region "Copy DataSet Values to Given Entity"
    ''' <summary>
    ''' Each column is read in its own Try block, so a missing column or a failed conversion leaves
    ''' only that field at its current value, whether the default or one set earlier. The remaining
    ''' columns are still copied, and no error reaches the caller.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)

        Try
            ' Val reads the leading number of the text and gives 0 when there is none; for example
            ' "42" gives 42 and "abc" gives 0.
            PVT_Srno = Val(NullCheckString(dr("Srno")))
        Catch ex As Exception

        End Try
        Try
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception

        End Try
        Try
            ' Dates go through NullCheckDate without Val; if that call throws, the field keeps its
            ' earlier value.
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
            PVT_EmployerExpence = Val(NullCheckString(dr("EmployerExpence")))
        Catch ex As Exception

        End Try
        Try
            ' Val returns a Double, which is rounded into the Integer field using
            ' round-half-to-even; for example "2.5" stores 2 and "3.5" stores 4.
            PVT_EmployerDuration = Val(NullCheckString(dr("EmployerDuration")))
        Catch ex As Exception

        End Try
        Try
            PVT_EmployeeExpence = Val(NullCheckString(dr("EmployeeExpence")))
        Catch ex As Exception

        End Try
        Try
            PVT_EmployeeDuration = Val(NullCheckString(dr("EmployeeDuration")))
        Catch ex As Exception

        End Try
        Try
            ' Text columns are stored as returned by NullCheckString, with no numeric parsing.
            PVT_CarOwner = NullCheckString(dr("CarOwner"))
        Catch ex As Exception

        End Try
        Try
            PVT_CarUsage = NullCheckString(dr("CarUsage"))
        Catch ex As Exception

        End Try
        Try
            PVT_CarRating = NullCheckString(dr("CarRating"))
        Catch ex As Exception

        End Try
        Try
            ' The number from Val becomes a Boolean, where zero is False and any other value is
            ' True: "1" or "-1" give True, while "0" or text not starting with a number give
            ' False.
            PVT_IsDriverProvided = Val(NullCheckString(dr("IsDriverProvided")))
        Catch ex As Exception

        End Try
        Try
            ' Amount fields are Doubles, so fractions from Val are kept; for example "1250.75"
            ' stores 1250.75.
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception

        End Try
        Try
            PVT_CarValue = Val(NullCheckString(dr("CarValue")))
        Catch ex As Exception

        End Try
        Try
            PVT_Driversalary = Val(NullCheckString(dr("Driversalary")))
        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
