''' <summary>
''' Two serializable record classes, MotorCycle and MovableAsset, each inherit Entity_BaseClass and
''' hold one row of data in private fields, using strongly typed properties and three lookups keyed
''' by the base-class cursor Pvt_Position. For any given position, CurrObjVal, GetObjName and
''' CurrObjOleDataType each return that field's value, its column name and its OleDb parameter type.
''' Those three tables must list the fields in the same order, and the count passed to MyBase.New
''' must match the number of positions they cover. Value looks a field up by name instead, and
''' DataSetToEntity fills the fields from a DataRow column by column.
''' </summary>
<Serializable()> _
Public Class MotorCycle
    Inherits Entity_BaseClass

    Private PVT_Srno As Integer = 0
    Private PVT_AssesseeId As Integer = 0
    ''' <summary>
    ''' Every date field starts as the date CDate parses from "1/4/1900". DataSetToEntity leaves
    ''' that value in place when a column is missing or cannot be read.
    ''' </summary>
    Private PVT_AStartDate As Date = CDate("1/4/1900")
    Private PVT_AEndDate As Date = CDate("1/4/1900")
    Private PVT_FStartDate As Date = CDate("1/4/1900")
    Private PVT_FEndDate As Date = CDate("1/4/1900")
    Private PVT_EmployerExpence As Double = 0.0
    Private PVT_EmployerDuration As Integer = 0
    Private PVT_Owner As String = ""
    Private PVT_Usage As String = ""
    Private PVT_Taxable As Double = 0.0
    Private PVT_VehicleCost As Double = 0.0

#Region "Constructor"
    ''' <summary>
    ''' The 12 passed to the base matches the positions 0 to 11 handled by CurrObjVal, GetObjName
    ''' and CurrObjOleDataType, and the value FieldCount returns.
    ''' </summary>
    Public Sub New()
        MyBase.New(12)
    End Sub

    ''' <summary>
    ''' The arguments map one to one, in order, onto the twelve fields. The order matches the
    ''' positional tables below, so position 0 is Srno and position 11 is VehicleCost.
    ''' </summary>
    Public Sub New(ByVal PMT_Srno As Integer, ByVal PMT_AssesseeId As Integer, ByVal PMT_AStartDate As Date, ByVal PMT_AEndDate As Date, ByVal PMT_FStartDate As Date, ByVal PMT_FEndDate As Date, ByVal PMT_EmployerExpence As Double, ByVal PMT_EmployerDuration As Integer, ByVal PMT_Owner As String, ByVal PMT_Usage As String, ByVal PMT_Taxable As Double, ByVal PMT_VehicleCost As Double)
        MyBase.New(12)
        PVT_Srno = PMT_Srno
        PVT_AssesseeId = PMT_AssesseeId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_EmployerExpence = PMT_EmployerExpence
        PVT_EmployerDuration = PMT_EmployerDuration
        PVT_Owner = PMT_Owner
        PVT_Usage = PMT_Usage
        PVT_Taxable = PMT_Taxable
        PVT_VehicleCost = PMT_VehicleCost
    End Sub

#End Region

#Region "Property Assingment"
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

    Public Property EmployerExpence() As Double
        Get
            Return PVT_EmployerExpence
        End Get
        Set(ByVal value As Double)
            PVT_EmployerExpence = value
        End Set
    End Property

    Public Property EmployerDuration() As Integer
        Get
            Return PVT_EmployerDuration
        End Get
        Set(ByVal value As Integer)
            PVT_EmployerDuration = value
        End Set
    End Property

    Public Property Owner() As String
        Get
            Return PVT_Owner
        End Get
        Set(ByVal value As String)
            PVT_Owner = value
        End Set
    End Property

    Public Property Usage() As String
        Get
            Return PVT_Usage
        End Get
        Set(ByVal value As String)
            PVT_Usage = value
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

    Public Property VehicleCost() As Double
        Get
            Return PVT_VehicleCost
        End Get
        Set(ByVal value As Double)
            PVT_VehicleCost = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The name match ignores case because FieldName is upper-cased first, so "owner", "Owner" and
    ''' "OWNER" all return PVT_Owner. A name with no matching field returns an empty string rather
    ''' than Nothing, and a Nothing FieldName raises NullReferenceException at ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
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
            Case "OWNER"
                Return PVT_Owner
            Case "USAGE"
                Return PVT_Usage
            Case "TAXABLE"
                Return PVT_Taxable
            Case "VEHICLECOST"
                Return PVT_VehicleCost
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the boxed value of the field at the base-class cursor Pvt_Position. For example,
    ''' position 8 gives PVT_Owner. Any position outside 0 to 11 yields an empty string.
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
                Return PVT_EmployerExpence
            Case 7
                Return PVT_EmployerDuration
            Case 8
                Return PVT_Owner
            Case 9
                Return PVT_Usage
            Case 10
                Return PVT_Taxable
            Case 11
                Return PVT_VehicleCost
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the column name for the same cursor position, spelled exactly as DataSetToEntity
    ''' expects in the DataRow. For example, position 6 gives "EmployerExpence", which lines up with
    ''' CurrObjVal position 6.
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
                Return "EmployerExpence"
            Case 7
                Return "EmployerDuration"
            Case 8
                Return "Owner"
            Case 9
                Return "Usage"
            Case 10
                Return "Taxable"
            Case 11
                Return "VehicleCost"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Maps each position to an OleDb type. Integer and Double fields both map to Decimal, dates
    ''' map to Date, and strings map to VarChar. Position 10 (Taxable), for example, is sent as
    ''' Decimal.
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
                Return OleDb.OleDbType.VarChar
            Case 9
                Return OleDb.OleDbType.VarChar
            Case 10
                Return OleDb.OleDbType.Decimal
            Case 11
                Return OleDb.OleDbType.Decimal
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the fixed field count that matches the constructor's MyBase.New(12) and the highest
    ''' cursor position, 11, plus one.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 12
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Each column is read inside its own Try with an empty Catch. If one column is absent or fails
    ''' to convert, only that field keeps its prior value, and the remaining columns still load.
    ''' Reading dr with a name the table lacks raises ArgumentException, which is swallowed the same
    ''' way.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val reads the leading numeric text of the string and returns a Double. The result is
            ' then narrowed to Integer. For example, "12abc" gives 12, and text with no leading
            ' number gives 0.
            PVT_Srno = Val(NullCheckString(dr("Srno")))
        Catch ex As Exception
        End Try
        Try
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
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
            ' The Double from Val is converted to Integer using banker's rounding. So "3.7" stores
            ' 4 and "2.5" stores 2.
            PVT_EmployerDuration = Val(NullCheckString(dr("EmployerDuration")))
        Catch ex As Exception
        End Try
        Try
            PVT_Owner = NullCheckString(dr("Owner"))
        Catch ex As Exception
        End Try
        Try
            ' The value is taken from the "Usage" column when the table has one, and from "Usage1"
            ' otherwise. If neither column exists, the lookup throws and PVT_Usage keeps its
            ' previous value.
            PVT_Usage = NullCheckString(dr(If(dr.Table.Columns.Contains("Usage"), "Usage", "Usage1")))
        Catch ex As Exception
        End Try
        Try
            ' Taxable and VehicleCost stay Double, so Val's result is stored without rounding; for
            ' example, "1500.75" stores 1500.75.
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception
        End Try
        Try
            PVT_VehicleCost = Val(NullCheckString(dr("VehicleCost")))
        Catch ex As Exception
        End Try
    End Sub
End Class
''' <summary>
''' MovableAsset holds nine fields rather than twelve, so all of its positional tables run from 0 to
''' 8. It has no Srno field, and AssesseeId is at position 0.
''' </summary>
<Serializable()> _
Public Class MovableAsset
    Inherits Entity_BaseClass

    Private PVT_AssesseeId As Integer = 0
    Private PVT_HeadId As Integer = 0
    ''' <summary>
    ''' This uses the same placeholder start date as MotorCycle. It stays in place until the
    ''' constructor, the property or DataSetToEntity assigns a value.
    ''' </summary>
    Private PVT_AStartDate As Date = CDate("1/4/1900")
    Private PVT_AEndDate As Date = CDate("1/4/1900")
    Private PVT_AssetCost As Double = 0.0
    Private PVT_Period As Double = 0.0
    Private PVT_AssetValue As Double = 0.0
    Private PVT_Recover As Double = 0.0
    Private PVT_Taxable As Double = 0.0

#Region "Constructor"
    ''' <summary>
    ''' The 9 passed to the base matches positions 0 to 8 in the three positional lookups and the
    ''' value returned by FieldCount.
    ''' </summary>
    Public Sub New()
        MyBase.New(9)
    End Sub

    ''' <summary>
    ''' The argument order is the order of the positional tables. HeadId is position 1, and Taxable
    ''' is position 8.
    ''' </summary>
    Public Sub New(ByVal PMT_AssesseeId As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_AStartDate As Date, ByVal PMT_AEndDate As Date, ByVal PMT_AssetCost As Double, ByVal PMT_Period As Double, ByVal PMT_AssetValue As Double, ByVal PMT_Recover As Double, ByVal PMT_Taxable As Double)
        MyBase.New(9)
        PVT_AssesseeId = PMT_AssesseeId
        PVT_HeadId = PMT_HeadId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_AssetCost = PMT_AssetCost
        PVT_Period = PMT_Period
        PVT_AssetValue = PMT_AssetValue
        PVT_Recover = PMT_Recover
        PVT_Taxable = PMT_Taxable
    End Sub

#End Region

#Region "Property Assingment"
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

    Public Property AssetCost() As Double
        Get
            Return PVT_AssetCost
        End Get
        Set(ByVal value As Double)
            PVT_AssetCost = value
        End Set
    End Property

    Public Property Period() As Double
        Get
            Return PVT_Period
        End Get
        Set(ByVal value As Double)
            PVT_Period = value
        End Set
    End Property

    Public Property AssetValue() As Double
        Get
            Return PVT_AssetValue
        End Get
        Set(ByVal value As Double)
            PVT_AssetValue = value
        End Set
    End Property

    Public Property Recover() As Double
        Get
            Return PVT_Recover
        End Get
        Set(ByVal value As Double)
            PVT_Recover = value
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

#End Region

    ''' <summary>
    ''' Matches names case-insensitively through ToUpper. Names not listed here, including "SRNO"
    ''' (which exists only on MotorCycle), return an empty string.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "ASSESSEEID"
                Return PVT_AssesseeId
            Case "HEADID"
                Return PVT_HeadId
            Case "ASTARTDATE"
                Return PVT_AStartDate
            Case "AENDDATE"
                Return PVT_AEndDate
            Case "ASSETCOST"
                Return PVT_AssetCost
            Case "PERIOD"
                Return PVT_Period
            Case "ASSETVALUE"
                Return PVT_AssetValue
            Case "RECOVER"
                Return PVT_Recover
            Case "TAXABLE"
                Return PVT_Taxable
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the field at Pvt_Position. For example, position 5 gives PVT_Period, and any
    ''' position above 8 yields an empty string.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0
                Return PVT_AssesseeId
            Case 1
                Return PVT_HeadId
            Case 2
                Return PVT_AStartDate
            Case 3
                Return PVT_AEndDate
            Case 4
                Return PVT_AssetCost
            Case 5
                Return PVT_Period
            Case 6
                Return PVT_AssetValue
            Case 7
                Return PVT_Recover
            Case 8
                Return PVT_Taxable
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns column names in the same order as CurrObjVal. For example, position 7 gives
    ''' "Recover", matching PVT_Recover.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "AssesseeId"
            Case 1
                Return "HeadId"
            Case 2
                Return "AStartDate"
            Case 3
                Return "AEndDate"
            Case 4
                Return "AssetCost"
            Case 5
                Return "Period"
            Case 6
                Return "AssetValue"
            Case 7
                Return "Recover"
            Case 8
                Return "Taxable"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Every non-date field maps to Decimal, including the Integer fields AssesseeId and HeadId.
    ''' Only positions 2 and 3 map to Date.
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
                Return OleDb.OleDbType.Decimal
            Case 5
                Return OleDb.OleDbType.Decimal
            Case 6
                Return OleDb.OleDbType.Decimal
            Case 7
                Return OleDb.OleDbType.Decimal
            Case 8
                Return OleDb.OleDbType.Decimal
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns 9, which matches the constructor's base count and the highest cursor position, 8,
    ''' plus one.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 9
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' As in MotorCycle, each column loads inside its own Try, so a missing or unreadable column
    ''' leaves only that field unchanged. This class has no alternate column name like Usage1.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val returns a Double that is narrowed to Integer. For example, "42" stores 42, and a
            ' non-numeric value stores 0.
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
            PVT_HeadId = Val(NullCheckString(dr("HeadId")))
        Catch ex As Exception
        End Try
        Try
            PVT_AStartDate = NullCheckDate(dr("AStartDate"))
        Catch ex As Exception
        End Try
        Try
            PVT_AEndDate = NullCheckDate(dr("AEndDate"))
        Catch ex As Exception
        End Try
        Try
            PVT_AssetCost = Val(NullCheckString(dr("AssetCost")))
        Catch ex As Exception
        End Try
        Try
            ' Period is a Double, so fractional text keeps its fraction; for example, "6.5" stores
            ' 6.5 instead of being rounded.
            PVT_Period = Val(NullCheckString(dr("Period")))
        Catch ex As Exception
        End Try
        Try
            PVT_AssetValue = Val(NullCheckString(dr("AssetValue")))
        Catch ex As Exception
        End Try
        Try
            PVT_Recover = Val(NullCheckString(dr("Recover")))
        Catch ex As Exception
        End Try
        Try
            ' Taxable is read last. If its column is missing, the field keeps its constructor or
            ' default value of 0.0.
            PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception
        End Try
    End Sub
End Class
