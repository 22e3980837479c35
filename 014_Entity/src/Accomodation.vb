' Holds one accommodation record of twenty values: dates, flags, rental and cost amounts, a city
' and a population. A record is filled either through the full constructor, the properties or
' DataSetToEntity, which reads a DataRow column by column. It is read back by field name through
' Value, or position by position through CurrObjVal, GetObjName and CurrObjOleDataType. Those
' three share the inherited Pvt_Position and must agree on one index order, 0 for Srno through 19
' for Population, so a caller can walk positions 0 to 19 and get each field's value, column name
' and OLE DB type together.
Imports System.Data.OleDb
''' <summary>
''' Every field is an Integer, Date, Boolean, Double or String, so the whole record can be
''' serialized without extra handling.
''' </summary>
<Serializable()> _
Public Class Accomodation
    Inherits Entity_BaseClass

#Region "Variable Declarations"
    ''' <summary>
    ''' Integer keys default to 0 until a constructor, property or DataSetToEntity sets them.
    ''' </summary>
    Private PVT_Srno As Integer = 0
    Private PVT_AssesseeId As Integer = 0
    Private PVT_HeadId As Integer = 0
    ''' <summary>
    ''' The four dates start from a string literal converted to Date at construction, so which of
    ''' its two numbers is read as the day and which as the month follows the current culture.
    ''' </summary>
    Private PVT_AStartDate As Date = "1/4/1900"
    Private PVT_AEndDate As Date = "1/4/1900"
    Private PVT_FStartDate As Date = "1/4/1900"
    Private PVT_FEndDate As Date = "1/4/1900"
    Private PVT_IsEmployerOwned As Boolean = False
    Private PVT_PopulationExceeded As Boolean = False
    Private PVT_EmployerRental As Double = 0.0
    Private PVT_EmployeeRental As Double = 0.0
    Private PVT_FurnitureCost As Double = 0.0
    Private PVT_HireCharges As Double = 0.0
    Private PVT_Taxable As Double = 0.0
    ''' <summary>
    ''' Kept as an Integer, although DataSetToEntity parses it with Val like the Double amounts.
    ''' </summary>
    Private PVT_AccPeriod As Integer = 0
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so reading City on a fresh record gives "".
    ''' </summary>
    Private PVT_City As String = ""
    Private PVT_IsFurnitureHired As Boolean = False
    Private PVT_Salary As Double = 0.0
    Private PVT_furnitureEmployeeRental As Double = 0.0
    Private PVT_Population As Double = 0.0

#End Region

#Region "Constructors"
    Public Sub New()
        ' Passes 20 to the base class, which matches the twenty positions 0 to 19 that CurrObjVal,
        ' GetObjName and CurrObjOleDataType handle.
        MyBase.New(20)
    End Sub

    ''' <summary>
    ''' Takes all twenty values in the same order as the position index, Srno first and Population
    ''' last, and copies each into its field as given.
    ''' </summary>
    Public Sub New(ByVal PMT_Srno As Integer, ByVal PMT_AssesseeId As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_AStartDate As Date, ByVal PMT_AEndDate As Date, ByVal PMT_FStartDate As Date, ByVal PMT_FEndDate As Date, ByVal PMT_IsEmployerOwned As Boolean, ByVal PMT_PopulationExceeded As Boolean, ByVal PMT_EmployerRental As Double, ByVal PMT_EmployeeRental As Double, ByVal PMT_FurnitureCost As Double, ByVal PMT_HireCharges As Double, ByVal PMT_Taxable As Double, ByVal PMT_AccPeriod As Integer, ByVal PMT_City As String, ByVal PMT_IsFurnitureHired As Boolean, ByVal PMT_Salary As Double, ByVal PMT_furnitureEmployeeRental As Double, ByVal PMT_Population As Double)
        ' Passes the same count of 20 as the parameterless constructor.
        MyBase.New(20)
        PVT_Srno = PMT_Srno
        PVT_AssesseeId = PMT_AssesseeId
        PVT_HeadId = PMT_HeadId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_IsEmployerOwned = PMT_IsEmployerOwned
        PVT_PopulationExceeded = PMT_PopulationExceeded
        PVT_EmployerRental = PMT_EmployerRental
        PVT_EmployeeRental = PMT_EmployeeRental
        PVT_FurnitureCost = PMT_FurnitureCost
        PVT_HireCharges = PMT_HireCharges
        PVT_Taxable = PMT_Taxable
        PVT_AccPeriod = PMT_AccPeriod
        PVT_City = PMT_City
        PVT_IsFurnitureHired = PMT_IsFurnitureHired
        PVT_Salary = PMT_Salary
        PVT_furnitureEmployeeRental = PMT_furnitureEmployeeRental
        PVT_Population = PMT_Population

    End Sub

#End Region

#Region "Public Properties"

    Public Property Srno() As Integer
        Get
            Return PVT_Srno
        End Get
        Set(ByVal value As Integer)
            PVT_Srno = value
        End Set
    End Property


    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(ByVal value As Integer)
            PVT_AssesseeId = value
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

    Public Property AStartDate() As Date
        Get
            Return PVT_AStartDate
        End Get
        Set(ByVal value As Date)
            PVT_AStartDate = value
        End Set
    End Property

    Public Property AEndDate() As Date
        Get
            Return PVT_AEndDate
        End Get
        Set(ByVal value As Date)
            PVT_AEndDate = value
        End Set
    End Property

    Public Property FStartDate() As Date
        Get
            Return PVT_FStartDate
        End Get
        Set(ByVal value As Date)
            PVT_FStartDate = value
        End Set
    End Property

    Public Property FEndDate() As Date
        Get
            Return PVT_FEndDate
        End Get
        Set(ByVal value As Date)
            PVT_FEndDate = value
        End Set
    End Property

    Public Property IsEmployerOwned() As Boolean
        Get
            Return PVT_IsEmployerOwned
        End Get
        Set(ByVal value As Boolean)
            PVT_IsEmployerOwned = value
        End Set
    End Property

    Public Property PopulationExceeded() As Boolean
        Get
            Return PVT_PopulationExceeded
        End Get
        Set(ByVal value As Boolean)
            PVT_PopulationExceeded = value
        End Set
    End Property

    Public Property EmployerRental() As Double
        Get
            Return PVT_EmployerRental
        End Get
        Set(ByVal value As Double)
            PVT_EmployerRental = value
        End Set
    End Property

    Public Property EmployeeRental() As Double
        Get
            Return PVT_EmployeeRental
        End Get
        Set(ByVal value As Double)
            PVT_EmployeeRental = value
        End Set
    End Property

    Public Property FurnitureCost() As Double
        Get
            Return PVT_FurnitureCost
        End Get
        Set(ByVal value As Double)
            PVT_FurnitureCost = value
        End Set
    End Property

    Public Property HireCharges() As Double
        Get
            Return PVT_HireCharges
        End Get
        Set(ByVal value As Double)
            PVT_HireCharges = value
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

    Public Property AccPeriod() As Integer
        Get
            Return PVT_AccPeriod
        End Get
        Set(ByVal value As Integer)
            PVT_AccPeriod = value
        End Set
    End Property

    Public Property City() As String
        Get
            Return PVT_City
        End Get
        Set(ByVal value As String)
            PVT_City = value
        End Set
    End Property

    Public Property IsFurnitureHired() As Boolean
        Get
            Return PVT_IsFurnitureHired
        End Get
        Set(ByVal value As Boolean)
            PVT_IsFurnitureHired = value
        End Set
    End Property

    Public Property Salary() As Double
        Get
            Return PVT_Salary
        End Get
        Set(ByVal value As Double)
            PVT_Salary = value
        End Set
    End Property

    Public Property furnitureEmployeeRental() As Double
        Get
            Return PVT_furnitureEmployeeRental
        End Get
        Set(ByVal value As Double)
            PVT_furnitureEmployeeRental = value
        End Set
    End Property

    Public Property Population() As Double
        Get
            Return PVT_Population
        End Get
        Set(ByVal value As Double)
            PVT_Population = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Looks up a field by its column name and returns its value boxed as Object; callers must cast
    ''' it back to the field's type.
    ''' </summary>
    Public Overloads Function Value(ByVal FieldName As String) As Object

        ' The name is upper-cased before matching, so "city", "City" and "CITY" all return
        ' PVT_City. A Nothing FieldName fails on ToUpper before any match is tried.
        Select Case FieldName.ToUpper
            Case "SRNO"
                Return PVT_Srno
            Case "ASSESSEEID"
                Return PVT_AssesseeId
            Case "HEADID"
                Return PVT_HeadId
            Case "ASTARTDATE"
                Return PVT_AStartDate
            Case "AENDDATE"
                Return PVT_AEndDate
            Case "FSTARTDATE"
                Return PVT_FStartDate
            Case "FENDDATE"
                Return PVT_FEndDate
            Case "ISEMPLOYEROWNED"
                Return PVT_IsEmployerOwned
            Case "POPULATIONEXCEEDED"
                Return PVT_PopulationExceeded
            Case "EMPLOYERRENTAL"
                Return PVT_EmployerRental
            Case "EMPLOYEERENTAL"
                Return PVT_EmployeeRental
            Case "FURNITURECOST"
                Return PVT_FurnitureCost
            Case "HIRECHARGES"
                Return PVT_HireCharges
            Case "TAXABLE"
                Return PVT_Taxable
            Case "ACCPERIOD"
                Return PVT_AccPeriod
            Case "CITY"
                Return PVT_City
            Case "ISFURNITUREHIRED"
                Return PVT_IsFurnitureHired
            Case "SALARY"
                Return PVT_Salary
            ' The key is upper-cased like the others, although the property and column name start
            ' with a lowercase letter.
            Case "FURNITUREEMPLOYEERENTAL"
                Return PVT_furnitureEmployeeRental
            Case "POPULATION"
                Return PVT_Population


        End Select
        ' Any name that matches no case falls through to here and gets an empty string, not
        ' Nothing, so a caller cannot tell an unknown name from a City that is really "".
        Return ""

    End Function

    ''' <summary>
    ''' Returns the value of the field at the inherited Pvt_Position. Example: at position 15 it
    ''' returns PVT_City, and GetObjName gives "City" for the same position.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        ' Positions run 0 to 19, in the same order as the full constructor's parameters.
        Select Case Pvt_Position
            Case 0
                Return PVT_Srno
            Case 1
                Return PVT_AssesseeId
            Case 2
                Return PVT_HeadId
            Case 3
                Return PVT_AStartDate
            Case 4
                Return PVT_AEndDate
            Case 5
                Return PVT_FStartDate
            Case 6
                Return PVT_FEndDate
            Case 7
                Return PVT_IsEmployerOwned
            Case 8
                Return PVT_PopulationExceeded
            Case 9
                Return PVT_EmployerRental
            Case 10
                Return PVT_EmployeeRental
            Case 11
                Return PVT_FurnitureCost
            Case 12
                Return PVT_HireCharges
            Case 13
                Return PVT_Taxable
            Case 14
                Return PVT_AccPeriod
            Case 15
                Return PVT_City
            Case 16
                Return PVT_IsFurnitureHired
            Case 17
                Return PVT_Salary
            Case 18
                Return PVT_furnitureEmployeeRental
            Case 19
                Return PVT_Population

        End Select
        ' A position outside 0 to 19 gives an empty string instead of raising an error.
        Return ""
    End Function


    ''' <summary>
    ''' Gives the column name for the current Pvt_Position. The names are spelled exactly as the
    ''' DataRow columns read in DataSetToEntity, so a name from here can be used both as a column
    ''' key and, upper-cased, as a Value key.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "Srno"
            Case 1
                Return "AssesseeId"
            Case 2
                Return "HeadId"
            Case 3
                Return "AStartDate"
            Case 4
                Return "AEndDate"
            Case 5
                Return "FStartDate"
            Case 6
                Return "FEndDate"
            Case 7
                Return "IsEmployerOwned"
            Case 8
                Return "PopulationExceeded"
            Case 9
                Return "EmployerRental"
            Case 10
                Return "EmployeeRental"
            Case 11
                Return "FurnitureCost"
            Case 12
                Return "HireCharges"
            Case 13
                Return "Taxable"
            Case 14
                Return "AccPeriod"
            Case 15
                Return "City"
            Case 16
                Return "IsFurnitureHired"
            Case 17
                Return "Salary"
            Case 18
                Return "furnitureEmployeeRental"
            Case 19
                Return "Population"

        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Maps the current position to the OLE DB parameter type used for that column.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                ' Integer fields such as Srno, AssesseeId, HeadId and AccPeriod are reported as
                ' Decimal, not as an integer type.
                Return OleDb.OleDbType.Decimal
            Case 1
                Return OleDb.OleDbType.Decimal
            Case 2
                Return OleDb.OleDbType.Decimal
            Case 3
                Return OleDb.OleDbType.Date
            Case 4
                Return OleDb.OleDbType.Date
            Case 5
                Return OleDb.OleDbType.Date
            Case 6
                Return OleDb.OleDbType.Date
            Case 7
                Return OleDb.OleDbType.Boolean
            Case 8
                Return OleDb.OleDbType.Boolean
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
                ' City is the only field reported as VarChar.
                Return OleDb.OleDbType.VarChar
            Case 16
                Return OleDb.OleDbType.Boolean
            Case 17
                Return OleDb.OleDbType.Decimal
            Case 18
                Return OleDb.OleDbType.Decimal
            Case 19
                ' Population is reported as Double, while every other Double field, such as Salary
                ' at position 17, is reported as Decimal.
                Return OleDb.OleDbType.Double

        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Always returns the literal 20, the same count passed to the base constructor; if a field is
    ''' added, this count, the base count and all three position lookups must change together.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 20
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Copies one DataRow into the fields, matching columns by the names GetObjName returns. Each
    ''' column has its own Try block, so a missing column or a value that fails conversion leaves
    ''' only that field as it was, at its default or at an earlier value, and reading goes on with
    ''' the next column.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)

        Try
            ' Val reads the leading number of the text and gives 0 for empty or non-numeric text.
            ' Assigning that Double to an Integer rounds to the nearest even whole number, so
            ' "2.5" becomes 2 and "3.5" becomes 4. A value too large for Integer raises an
            ' overflow, which the empty Catch drops, leaving PVT_Srno unchanged.
            PVT_Srno = Val(NullCheckString(dr("Srno")))
        Catch ex As Exception
        End Try
        Try
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
            PVT_HeadId = Val(NullCheckString(dr("HeadId")))
        Catch ex As Exception
        End Try
        Try
            ' The dates go through NullCheckDate rather than Val, so they are not parsed as
            ' numbers.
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
            ' The flag is set from the number Val returns. Any non-zero result, such as 1 or -1,
            ' gives True, and 0 gives False.
            PVT_IsEmployerOwned = Val(NullCheckString(dr("IsEmployerOwned")))
        Catch ex As Exception
        End Try
        Try
            PVT_PopulationExceeded = Val(NullCheckString(dr("PopulationExceeded")))
        Catch ex As Exception
        End Try
        Try
            ' Amounts keep the full Double that Val returns, so "1500.75" is stored as 1500.75
            ' with no rounding.
            PVT_EmployerRental = Val(NullCheckString(dr("EmployerRental")))
        Catch ex As Exception
        End Try
        Try
            PVT_EmployeeRental = Val(NullCheckString(dr("EmployeeRental")))
        Catch ex As Exception
        End Try
        Try
            PVT_FurnitureCost = Val(NullCheckString(dr("FurnitureCost")))
        Catch ex As Exception
        End Try
        Try
            PVT_HireCharges = Val(NullCheckString(dr("HireCharges")))
        Catch ex As Exception
        End Try
        Try
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception
        End Try
        Try
            ' Although the column is read with Val, the Integer field rounds a fractional value in
            ' the same way as Srno.
            PVT_AccPeriod = Val(NullCheckString(dr("AccPeriod")))
        Catch ex As Exception
        End Try
        Try
            ' City is the only column stored as text, with no numeric parsing.
            PVT_City = NullCheckString(dr("City"))
        Catch ex As Exception
        End Try
        Try
            ' Follows the same rule as IsEmployerOwned: a non-zero value gives True.
            PVT_IsFurnitureHired = Val(NullCheckString(dr("IsFurnitureHired")))
        Catch ex As Exception
        End Try
        Try
            PVT_Salary = Val(NullCheckString(dr("Salary")))
        Catch ex As Exception
        End Try
        Try
            ' The column name starts with a lowercase letter, matching GetObjName at position 18.
            PVT_furnitureEmployeeRental = Val(NullCheckString(dr("furnitureEmployeeRental")))
        Catch ex As Exception
        End Try
        Try
            ' Population is read last. Like the other columns, a failure here changes only this
            ' field.
            PVT_Population = Val(NullCheckString(dr("Population")))
        Catch ex As Exception
        End Try

    End Sub



End Class
