''' <summary>
''' Holds one record keyed by an assessee and a head id, with two start/end date pairs, employer
''' expense, recovered and taxable amounts, an owner flag and an asset value. DataSetToEntity loads
''' the twelve fields from a DataRow by column name, and Value reads them by a name matched without
''' regard to case. CurrObjVal, GetObjName and CurrObjOleDataType each answer for the field at
''' Pvt_Position 0 to 11. Stepping that position therefore gives each field's value, name and OleDb
''' type in step. Twelve is passed to the base constructor and returned by FieldCount.
''' </summary>
<Serializable()> _
Public Class MultiPerks
    Inherits Entity_BaseClass
    Private PVT_Srno As Integer = 0
    Private PVT_AssesseeId As Integer = 0
    Private PVT_HeadId As Integer = 0
    ''' <summary>
    ''' The date defaults are strings converted to Date at run time. VB performs that conversion
    ''' under the current culture settings, so the resulting day and month follow the machine's date
    ''' format.
    ''' </summary>
    Private PVT_AStartDate As Date = "1/4/1900"
    Private PVT_AEndDate As Date = "1/4/1900"
    Private PVT_FStartDate As Date = "1/4/1900"
    Private PVT_FEndDate As Date = "1/4/1900"
    Private PVT_EmployerExpence As Double = 0.0
    Private PVT_Recovered As Double = 0.0
    Private PVT_Taxable As Double = 0.0
    ''' <summary>
    ''' IsOwner is held as a Short but is reported to OleDb as Boolean at position 10.
    ''' </summary>
    Private PVT_IsOwner As Short = 0
    ''' <summary>
    ''' AssetValue, Srno, AssesseeId and HeadId are Integers while the amounts are Doubles.
    ''' Fractional input is rounded when it is loaded into these fields.
    ''' </summary>
    Private PVT_AssetValue As Integer = 0

    ''' <summary>
    ''' Used when the object is filled later by DataSetToEntity or the setters. The 12 passed to the
    ''' base class equals FieldCount and the number of positions.
    ''' </summary>
    Sub New()
        MyBase.New(12)

    End Sub

    ''' <summary>
    ''' Arguments follow the same order as positions 0 to 11, so swapping two Date or two Double
    ''' arguments compiles but stores them in the wrong fields.
    ''' </summary>
    Sub New(ByVal PMT_Srno As Integer, _
            ByVal PMT_AssesseeId As Integer, _
            ByVal PMT_HeadId As Integer, _
            ByVal PMT_AStartDate As Date, _
            ByVal PMT_AEndDate As Date, _
            ByVal PMT_FStartDate As Date, _
            ByVal PMT_FEndDate As Date, _
            ByVal PMT_EmployerExpence As Double, _
            ByVal PMT_Recovered As Double, _
            ByVal PMT_Taxable As Double, _
            ByVal PMT_IsOwner As Short, _
            ByVal PMT_AssetValue As Integer)
        MyBase.New(12)

        PVT_Srno = PMT_Srno
        PVT_AssesseeId = PMT_AssesseeId
        PVT_HeadId = PMT_HeadId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_EmployerExpence = PMT_EmployerExpence
        PVT_Recovered = PMT_Recovered
        PVT_Taxable = PMT_Taxable
        PVT_IsOwner = PMT_IsOwner
        PVT_AssetValue = PMT_AssetValue


    End Sub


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


    Public Property EmployerExpence() As Double
        Get
            Return PVT_EmployerExpence
        End Get
        Set(ByVal value As Double)
            PVT_EmployerExpence = value
        End Set
    End Property


    Public Property Recovered() As Double
        Get
            Return PVT_Recovered
        End Get
        Set(ByVal value As Double)
            PVT_Recovered = value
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


    Public Property IsOwner() As Short
        Get
            Return PVT_IsOwner
        End Get
        Set(ByVal value As Short)
            PVT_IsOwner = value
        End Set
    End Property


    Public Property AssetValue() As Integer
        Get
            Return PVT_AssetValue
        End Get
        Set(ByVal value As Integer)
            PVT_AssetValue = value
        End Set
    End Property


    ''' <summary>
    ''' Matching upper-cases the name first, so "assetvalue" returns PVT_AssetValue. Results are
    ''' boxed in an Object: Integer, Date, Double or Short according to the field. An unmatched name
    ''' returns an empty string instead of raising, and a Nothing name raises on ToUpper.
    ''' </summary>
    Public Overloads Function Value(ByVal FieldName As String)
        Select Case FieldName.ToUpper()
            Case "SRNO"
                Return Me.PVT_Srno
            Case "ASSESSEEID"
                Return Me.PVT_AssesseeId
            Case "HEADID"
                Return Me.PVT_HeadId
            Case "ASTARTDATE"
                Return Me.PVT_AStartDate
            Case "AENDDATE"
                Return Me.PVT_AEndDate
            Case "FSTARTDATE"
                Return Me.PVT_FStartDate
            Case "FENDDATE"
                Return Me.PVT_FEndDate
            Case "EMPLOYEREXPENCE"
                Return Me.PVT_EmployerExpence
            Case "RECOVERED"
                Return Me.PVT_Recovered
            Case "TAXABLE"
                Return Me.PVT_Taxable
            Case "ISOWNER"
                Return Me.PVT_IsOwner
            Case "ASSETVALUE"
                Return Me.PVT_AssetValue

            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Position 10, for example, returns PVT_IsOwner, and positions outside 0 to 11 return an empty
    ''' string. Adding a field means giving it the same number here, in GetObjName and
    ''' CurrObjOleDataType, and raising both counts of twelve.
    ''' </summary>
    Public Overrides Function CurrObjVal()
        Select Case Me.Pvt_Position
            Case 0
                Return Me.PVT_Srno
            Case 1
                Return Me.PVT_AssesseeId
            Case 2
                Return Me.PVT_HeadId
            Case 3
                Return Me.PVT_AStartDate
            Case 4
                Return Me.PVT_AEndDate
            Case 5
                Return Me.PVT_FStartDate
            Case 6
                Return Me.PVT_FEndDate
            Case 7
                Return Me.PVT_EmployerExpence
            Case 8
                Return Me.PVT_Recovered
            Case 9
                Return Me.PVT_Taxable
            Case 10
                Return Me.PVT_IsOwner
            Case 11
                Return Me.PVT_AssetValue

            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Names match the column names DataSetToEntity reads, so a name taken from here loads back
    ''' into the same field.
    ''' </summary>
    Public Overrides Function GetObjName()
        Select Case Me.Pvt_Position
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
                Return "EmployerExpence"
            Case 8
                Return "Recovered"
            Case 9
                Return "Taxable"
            Case 10
                Return "IsOwner"
            Case 11
                Return "AssetValue"

            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' The three Integer ids, the asset value and the three Double amounts all map to
    ''' OleDbType.Decimal. The four dates map to Date, and the Short owner flag maps to Boolean.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Me.Pvt_Position
            Case 0
                Return System.Data.OleDb.OleDbType.Decimal
            Case 1
                Return System.Data.OleDb.OleDbType.Decimal
            Case 2
                Return System.Data.OleDb.OleDbType.Decimal
            Case 3
                Return System.Data.OleDb.OleDbType.Date
            Case 4
                Return System.Data.OleDb.OleDbType.Date
            Case 5
                Return System.Data.OleDb.OleDbType.Date
            Case 6
                Return System.Data.OleDb.OleDbType.Date
            Case 7
                Return System.Data.OleDb.OleDbType.Decimal
            Case 8
                Return System.Data.OleDb.OleDbType.Decimal
            Case 9
                Return System.Data.OleDb.OleDbType.Decimal
            Case 10
                Return System.Data.OleDb.OleDbType.Boolean
            Case 11
                Return System.Data.OleDb.OleDbType.Decimal
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Returns 12, the number of positions handled by the Select Case blocks.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 12
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Every column is loaded in its own Try block. A missing column or a failed conversion leaves
    ''' only that field at its previous value, and loading continues with the next column.
    ''' </summary>
    Public Overloads Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val returns a Double, and storing it in an Integer rounds to the nearest whole
            ' number with ties to even. So "2.5" stores 2 and "3.5" stores 4. A value outside the
            ' Integer range raises OverflowException, which the empty Catch absorbs, leaving the
            ' field unchanged.
            Me.PVT_Srno = Val(NullCheckString(dr("Srno")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_HeadId = Val(NullCheckString(dr("HeadId")))
        Catch ex As Exception
        End Try
        Try
            ' CDate converts whatever NullCheckDate returns. If that conversion fails, the field
            ' keeps its earlier value, which on a new object is the 1900 default.
            Me.PVT_AStartDate = CDate(NullCheckDate(dr("AStartDate")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_AEndDate = CDate(NullCheckDate(dr("AEndDate")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_FStartDate = CDate(NullCheckDate(dr("FStartDate")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_FEndDate = CDate(NullCheckDate(dr("FEndDate")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_EmployerExpence = Val(NullCheckString(dr("EmployerExpence")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_Recovered = Val(NullCheckString(dr("Recovered")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_Taxable = Val(NullCheckString(dr("Taxable")))
        Catch ex As Exception
        End Try
        Try
            ' The Double from Val is narrowed to Short, so "1" stores 1. A number above 32767
            ' overflows, and the Catch leaves the earlier flag in place.
            Me.PVT_IsOwner = Val(NullCheckString(dr("IsOwner")))
        Catch ex As Exception
        End Try
        Try
            ' Rounding follows the same rule as Srno: "1000.5" stores 1000, and "1001.5" stores
            ' 1002.
            Me.PVT_AssetValue = Val(NullCheckString(dr("AssetValue")))
        Catch ex As Exception
        End Try

    End Sub

End Class
