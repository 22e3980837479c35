''' <summary>
''' CustomizeHead and Ded80GG are serializable entities that hold one database row each and expose
''' its fields in three ways: typed properties, lookup by name through Value, and lookup by
''' position. For position lookup, a caller sets the inherited Pvt_Position, and CurrObjVal,
''' GetObjName and CurrObjOleDataType then return that field's value, column name and OleDb type.
''' DataSetToEntity fills the fields from a DataRow whose column names match the ones GetObjName
''' returns. Within each class, the position order, the count passed to the base constructor and
''' FieldCount must agree, so adding or moving a field means changing all of them together.
''' </summary>
<Serializable()> _
Public Class CustomizeHead
    Inherits Entity_BaseClass
    ''' <summary>
    ''' The fields are declared in the same order as positions 0 to 4 in the position-based
    ''' functions below.
    ''' </summary>
    Private PVT_AssesseeId As Integer
    Private PVT_HeadName As String
    Private PVT_HeadID As Integer
    Private PVT_AStartDate As Integer
    Private PVT_ParentID As Integer
    Public Sub New()
        ' The 5 passed to the base constructor matches FieldCount and the five positions handled
        ' by CurrObjVal, GetObjName and CurrObjOleDataType.
        MyBase.New(5)
        PVT_AssesseeId = 0
        PVT_HeadName = ""
        PVT_HeadID = 0
        PVT_AStartDate = 0
        PVT_ParentID = 0
    End Sub
    ''' <summary>
    ''' The parameters follow position order: AssesseeId, HeadName, HeadID, AStartDate, ParentID.
    ''' </summary>
    Public Sub New(ByVal PMT_AssesseeId As Integer, ByVal PMT_HeadName As String, ByVal PMT_HeadID As Integer, ByVal PMT_AStartDate As Integer, ByVal PMT_ParentID As Integer)
        MyBase.New(5)
        PVT_AssesseeId = PMT_AssesseeId
        PVT_HeadName = PMT_HeadName
        PVT_HeadID = PMT_HeadID
        PVT_AStartDate = PMT_AStartDate
        PVT_ParentID = PMT_ParentID
    End Sub

    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(ByVal value As Integer)
            PVT_AssesseeId = value
        End Set
    End Property
    Public Property HeadName() As String
        Get
            Return PVT_HeadName
        End Get
        Set(ByVal value As String)
            PVT_HeadName = value
        End Set
    End Property
    Public Property HeadID() As Integer
        Get
            Return PVT_HeadID
        End Get
        Set(ByVal value As Integer)
            PVT_HeadID = value
        End Set
    End Property
    Public Property AStartDate() As Integer
        Get
            Return PVT_AStartDate
        End Get
        Set(ByVal value As Integer)
            PVT_AStartDate = value
        End Set
    End Property
    Public Property ParentID() As Integer
        Get
            Return PVT_ParentID
        End Get
        Set(ByVal value As Integer)
            PVT_ParentID = value
        End Set
    End Property

    ''' <summary>
    ''' The match ignores case because of ToUpper, so "headid" and "HeadID" both return PVT_HeadID;
    ''' an unknown name returns "" instead of raising an error, and a Nothing FieldName throws
    ''' NullReferenceException at ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "ASSESSEEID"
                Return PVT_AssesseeId
            Case "HEADNAME"
                Return PVT_HeadName
            Case "HEADID"
                Return PVT_HeadID
            Case "ASTARTDATE"
                Return PVT_AStartDate
            Case "PARENTID"
                Return PVT_ParentID
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The result depends on the inherited Pvt_Position, so callers set the position first and then
    ''' read; a position outside 0 to 4 returns "".
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0
                Return PVT_AssesseeId
            Case 1
                Return PVT_HeadName
            Case 2
                Return PVT_HeadID
            Case 3
                Return PVT_AStartDate
            Case 4
                Return PVT_ParentID
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' These names are also the DataRow column names that DataSetToEntity reads, so renaming one
    ''' here without renaming it there breaks the link between the two.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "AssesseeId"
            Case 1
                Return "HeadName"
            Case 2
                Return "HeadID"
            Case 3
                Return "AStartDate"
            Case 4
                Return "ParentID"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The integer fields are reported as Decimal and HeadName as VarChar, in the same position
    ''' order as CurrObjVal.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.Decimal
            Case 1
                Return OleDb.OleDbType.VarChar
            Case 2
                Return OleDb.OleDbType.Decimal
            Case 3
                Return OleDb.OleDbType.Decimal
            Case 4
                Return OleDb.OleDbType.Decimal
            Case Else
                Return ""
        End Select
    End Function
    Public Function FieldCount() As Integer
        Try
            ' The fixed count must stay equal to the number passed to MyBase.New and to the number
            ' of handled positions.
            Return 5
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Each column is read in its own Try, so a missing column or a failed conversion leaves that
    ''' field at its previous value and moves on to the next; a row with only some matching columns
    ''' fills only those fields.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val parses leading numeric text: "42" gives 42, "42abc" gives 42, and "abc" gives 0.
            ' The Double result is then rounded on assignment to Integer, so "2.5" becomes 2 under
            ' VB's banker's rounding.
            PVT_AssesseeId = Val(mdl_Functions.NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
            ' HeadName skips Val, so the text is stored as NullCheckString returns it.
            PVT_HeadName = (mdl_Functions.NullCheckString(dr("HeadName")))
        Catch ex As Exception
        End Try
        Try
            PVT_HeadID = Val(mdl_Functions.NullCheckString(dr("HeadID")))
        Catch ex As Exception
        End Try
        Try
            PVT_AStartDate = Val(mdl_Functions.NullCheckString(dr("AStartDate")))
        Catch ex As Exception
        End Try
        Try
            PVT_ParentID = Val(mdl_Functions.NullCheckString(dr("ParentID")))
        Catch ex As Exception
        End Try
    End Sub
End Class

<Serializable()> _
Public Class Ded80GG
    Inherits Entity_BaseClass

    Private PVT_AssesseeId As Integer
    Private PVT_NoOfMonth As Integer
    ''' <summary>
    ''' These six flags are stored as Boolean, while their properties and constructor parameters use
    ''' Double.
    ''' </summary>
    Private PVT_AnnualRent As Boolean
    Private PVT_GrossIncome As Boolean
    Private PVT_MinRent As Boolean
    Private PVT_Gross25 As Boolean
    Private PVT_Gross10 As Boolean
    Private PVT_MinDed As Boolean
    Private PVT_MonthSelection As String


    Public Sub New()
        ' The 9 matches FieldCount and positions 0 to 8.
        MyBase.New(9)
        PVT_AssesseeId = 0
        PVT_NoOfMonth = 0
        PVT_AnnualRent = False
        PVT_GrossIncome = False
        PVT_MinRent = False
        PVT_Gross25 = False
        PVT_Gross10 = False
        PVT_MinDed = False
        PVT_MonthSelection = ""
    End Sub

    ''' <summary>
    ''' Each Double argument is reduced to a flag by CBool: 0 gives False, and any nonzero value,
    ''' such as 12000 or -0.5, gives True.
    ''' </summary>
    Public Sub New(ByVal PMT_AssesseeId As Integer, ByVal PMT_NoOfMonth As Integer, ByVal PMT_AnnualRent As Double, ByVal PMT_GrossIncome As Double, ByVal PMT_MinRent As Double, ByVal PMT_Gross25 As Double, ByVal PMT_Gross10 As Double, ByVal PMT_MinDed As Double, ByVal PMT_MonthSelection As String)
        MyBase.New(9)
        PVT_AssesseeId = PMT_AssesseeId
        PVT_NoOfMonth = PMT_NoOfMonth
        PVT_AnnualRent = CBool(PMT_AnnualRent)
        PVT_GrossIncome = CBool(PMT_GrossIncome)
        PVT_MinRent = CBool(PMT_MinRent)
        PVT_Gross25 = CBool(PMT_Gross25)
        PVT_Gross10 = CBool(PMT_Gross10)
        PVT_MinDed = CBool(PMT_MinDed)
        PVT_MonthSelection = PMT_MonthSelection
    End Sub


    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(ByVal value As Integer)
            PVT_AssesseeId = value
        End Set
    End Property

    Public Property NoOfMonth() As Integer
        Get
            Return PVT_NoOfMonth
        End Get
        Set(ByVal value As Integer)
            PVT_NoOfMonth = value
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps only whether the value is nonzero, and the getter returns the stored
    ''' Boolean widened to Double, so the magnitude of an assigned amount is not retained.
    ''' </summary>
    Public Property AnnualRent() As Double
        Get
            Return PVT_AnnualRent
        End Get
        Set(ByVal value As Double)
            PVT_AnnualRent = CBool(value)
        End Set
    End Property

    Public Property GrossIncome() As Double
        Get
            Return PVT_GrossIncome
        End Get
        Set(ByVal value As Double)
            PVT_GrossIncome = CBool(value)
        End Set
    End Property

    Public Property MinRent() As Double
        Get
            Return PVT_MinRent
        End Get
        Set(ByVal value As Double)
            PVT_MinRent = CBool(value)
        End Set
    End Property

    Public Property Gross25() As Double
        Get
            Return PVT_Gross25
        End Get
        Set(ByVal value As Double)
            PVT_Gross25 = CBool(value)
        End Set
    End Property

    Public Property Gross10() As Double
        Get
            Return PVT_Gross10
        End Get
        Set(ByVal value As Double)
            PVT_Gross10 = CBool(value)
        End Set
    End Property

    Public Property MinDed() As Double
        Get
            Return PVT_MinDed
        End Get
        Set(ByVal value As Double)
            PVT_MinDed = CBool(value)
        End Set
    End Property

    Public Property MonthSelection() As String
        Get
            Return PVT_MonthSelection
        End Get
        Set(ByVal value As String)
            PVT_MonthSelection = value
        End Set
    End Property


    ''' <summary>
    ''' As in CustomizeHead, the match ignores case, an unknown name returns "", and a Nothing
    ''' FieldName throws at ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "ASSESSEEID"
                Return PVT_AssesseeId
            Case "NOOFMONTH"
                Return PVT_NoOfMonth
            Case "ANNUALRENT"
                Return PVT_AnnualRent
            Case "GROSSINCOME"
                Return PVT_GrossIncome
            Case "MINRENT"
                Return PVT_MinRent
            Case "GROSS25"
                Return PVT_Gross25
            Case "GROSS10"
                Return PVT_Gross10
            Case "MINDED"
                Return PVT_MinDed
            Case "MONTHSELECTION"
                Return PVT_MonthSelection
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Positions run from 0 to 8 in the order of the field declarations; anything else returns "".
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0
                Return PVT_AssesseeId
            Case 1
                Return PVT_NoOfMonth
            Case 2
                Return PVT_AnnualRent
            Case 3
                Return PVT_GrossIncome
            Case 4
                Return PVT_MinRent
            Case 5
                Return PVT_Gross25
            Case 6
                Return PVT_Gross10
            Case 7
                Return PVT_MinDed
            Case 8
                Return PVT_MonthSelection
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The names returned here double as the column names read by DataSetToEntity.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "AssesseeId"
            Case 1
                Return "NoOfMonth"
            Case 2
                Return "AnnualRent"
            Case 3
                Return "GrossIncome"
            Case 4
                Return "MinRent"
            Case 5
                Return "Gross25"
            Case 6
                Return "Gross10"
            Case 7
                Return "MinDed"
            Case 8
                Return "MonthSelection"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' AssesseeId and NoOfMonth are reported as Decimal, the six flags at positions 2 to 7 as
    ''' Double, and MonthSelection as VarChar.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.Decimal
            Case 1
                Return OleDb.OleDbType.Decimal
            Case 2
                Return OleDb.OleDbType.Double
            Case 3
                Return OleDb.OleDbType.Double
            Case 4
                Return OleDb.OleDbType.Double
            Case 5
                Return OleDb.OleDbType.Double
            Case 6
                Return OleDb.OleDbType.Double
            Case 7
                Return OleDb.OleDbType.Double
            Case 8
                Return OleDb.OleDbType.VarChar
            Case Else
                Return ""
        End Select
    End Function

    Public Function FieldCount() As Integer
        Try
            ' The fixed count must stay equal to the 9 passed to MyBase.New.
            Return 9
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' As in CustomizeHead, each column has its own Try, so one bad or missing column does not stop
    ''' the others from loading.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            PVT_AssesseeId = Val(mdl_Functions.NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
            ' The text is converted to Integer implicitly, without Val; non-numeric text throws,
            ' the Catch swallows it, and the earlier value stays.
            PVT_NoOfMonth = (mdl_Functions.NullCheckString(dr("NoOfMonth")))
        Catch ex As Exception
        End Try
        Try
            ' Flags go through Val and then CBool: "0" or empty or non-numeric text gives False,
            ' while "1" or "250" gives True.
            PVT_AnnualRent = CBool(Val(mdl_Functions.NullCheckString(dr("AnnualRent"))))
        Catch ex As Exception
        End Try
        Try
            PVT_GrossIncome = CBool(Val(mdl_Functions.NullCheckString(dr("GrossIncome"))))
        Catch ex As Exception
        End Try
        Try
            PVT_MinRent = CBool(Val(mdl_Functions.NullCheckString(dr("MinRent"))))
        Catch ex As Exception
        End Try
        Try
            ' The text is converted to Boolean implicitly: "True", "False" and numeric text
            ' convert, and other text throws and is swallowed, leaving the earlier value.
            PVT_Gross25 = (mdl_Functions.NullCheckString(dr("Gross25")))
        Catch ex As Exception
        End Try
        Try
            PVT_Gross10 = CBool(Val(mdl_Functions.NullCheckString(dr("Gross10"))))
        Catch ex As Exception
        End Try
        Try
            PVT_MinDed = CBool(Val(mdl_Functions.NullCheckString(dr("MinDed"))))
        Catch ex As Exception
        End Try
        Try
            ' MonthSelection is stored as the text NullCheckString returns, with no parsing.
            PVT_MonthSelection = (mdl_Functions.NullCheckString(dr("MonthSelection")))
        Catch ex As Exception
        End Try
    End Sub
End Class
