' Holds one HeadsTotal row in nine private fields and offers them three ways. They can be read as
' typed properties, looked up by column name, or walked by position through the base class's
' Pvt_Position. In a walk, CurrObjVal, GetObjName and CurrObjOleDataType give the value, column
' name and OleDb type of the same slot, 0 to 8. DataSetToEntity fills the fields from a DataRow
' one column at a time. The slot order, FieldCount and the count passed to the base constructor
' all assume these nine fields, so adding a field means changing every Select, both constructors
' and the fill together.
Imports System.Data.OleDb

''' <summary>
''' One assessee's total, exempt and taxable amount for a head: a row of the company table HeadsTotal.
''' </summary>
<Serializable()> _
Public Class HeadsTotal
    Inherits Entity_BaseClass
    Dim PVT_AssesseeId As Integer
    Dim PVT_HeadId As Integer
    ''' <summary>
    ''' The A and F date pairs are stored as given; nothing in this class checks that a start comes
    ''' before its end.
    ''' </summary>
    Dim PVT_AStartDate As Date
    Dim PVT_AEndDate As Date
    Dim PVT_FStartDate As Date
    Dim PVT_FEndDate As Date
    Dim PVT_HeadTotal As Double
    Dim PVT_HeadExempted As Double
    Dim PVT_HeadTaxable As Double
    Sub New()
        ' The 9 given to the base matches FieldCount and the slots 0 to 8 used by the position
        ' Selects.
        MyBase.New(9)
        PVT_AssesseeId = 0
        PVT_HeadId = 0
        ' The text becomes a Date under the current culture, so "1/4/1900" is 1 April where the
        ' day comes first and 4 January where the month comes first.
        PVT_AStartDate = "1/4/1900"
        PVT_AEndDate = "1/4/1900"
        PVT_FStartDate = "1/4/1900"
        PVT_FEndDate = "1/4/1900"
        PVT_HeadTotal = 0
        PVT_HeadExempted = 0
        PVT_HeadTaxable = 0
    End Sub

    ''' <summary>
    ''' Stores every argument unchanged; nothing checks that HeadTotal equals HeadExempted plus
    ''' HeadTaxable, though the tests pass 300, 100 and 200.
    ''' </summary>
    Sub New(ByVal PMT_AssesseeId As Integer, ByVal PMT_HeadId As Integer, ByVal PMT_AStartDate As Date, ByVal PMT_AEndDate As Date, ByVal PMT_FStartDate As Date, ByVal PMT_FEndDate As Date, ByVal PMT_HeadTotal As Double, ByVal PMT_HeadExempted As Double, ByVal PMT_HeadTaxable As Double)
        MyBase.New(9)
        PVT_AssesseeId = PMT_AssesseeId
        PVT_HeadId = PMT_HeadId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_HeadTotal = PMT_HeadTotal
        PVT_HeadExempted = PMT_HeadExempted
        PVT_HeadTaxable = PMT_HeadTaxable
    End Sub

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

    Public Property HeadTotal() As Double
        Get
            Return PVT_HeadTotal
        End Get
        Set(ByVal value As Double)
            PVT_HeadTotal = value
        End Set
    End Property

    Public Property HeadExempted() As Double
        Get
            Return PVT_HeadExempted
        End Get
        Set(ByVal value As Double)
            PVT_HeadExempted = value
        End Set
    End Property

    Public Property HeadTaxable() As Double
        Get
            Return PVT_HeadTaxable
        End Get
        Set(ByVal value As Double)
            PVT_HeadTaxable = value
        End Set
    End Property

    ''' <summary>
    ''' Matches FieldName after ToUpper, so "headid" and "HeadId" both reach PVT_HeadId. A name
    ''' outside the nine returns the String "" rather than raising. The result is typed Object, so
    ''' callers get a boxed Integer, Date or Double.
    ''' </summary>
    Public Function Value(ByVal FieldName As String)
        Select Case FieldName.ToUpper
            Case "ASSESSEEID" : Return PVT_AssesseeId
            Case "HEADID" : Return PVT_HeadId
            Case "ASTARTDATE" : Return PVT_AStartDate
            Case "AENDDATE" : Return PVT_AEndDate
            Case "FSTARTDATE" : Return PVT_FStartDate
            Case "FENDDATE" : Return PVT_FEndDate
            Case "HEADTOTAL" : Return PVT_HeadTotal
            Case "HEADEXEMPTED" : Return PVT_HeadExempted
            Case "HEADTAXABLE" : Return PVT_HeadTaxable
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The slot order here must match GetObjName and CurrObjOleDataType, because a walker pairs
    ''' their answers for the same position; any slot past 8 gives "".
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0 : Return PVT_AssesseeId
            Case 1 : Return PVT_HeadId
            Case 2 : Return PVT_AStartDate
            Case 3 : Return PVT_AEndDate
            Case 4 : Return PVT_FStartDate
            Case 5 : Return PVT_FEndDate
            Case 6 : Return PVT_HeadTotal
            Case 7 : Return PVT_HeadExempted
            Case 8 : Return PVT_HeadTaxable
            Case Else
                Return ""
        End Select
    End Function
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0 : Return "AssesseeId"
            Case 1 : Return "HeadId"
            Case 2 : Return "AStartDate"
            Case 3 : Return "AEndDate"
            Case 4 : Return "FStartDate"
            Case 5 : Return "FEndDate"
            Case 6 : Return "HeadTotal"
            Case 7 : Return "HeadExempted"
            Case 8 : Return "HeadTaxable"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Both Integer ids and the three Double amounts are reported as OleDbType.Decimal, and slots 2
    ''' to 5 as OleDbType.Date.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDbType
        Select Case Pvt_Position
            Case 0 : Return OleDbType.Decimal
            Case 1 : Return OleDbType.Decimal
            Case 2 : Return OleDbType.Date
            Case 3 : Return OleDbType.Date
            Case 4 : Return OleDbType.Date
            Case 5 : Return OleDbType.Date
            Case 6 : Return OleDbType.Decimal
            Case 7 : Return OleDbType.Decimal
            Case 8 : Return OleDbType.Decimal
            Case Else
                Return ""
        End Select
    End Function
    Public Function FieldCount() As Integer
        Return 9
    End Function
    ''' <summary>
    ''' Each column is read in its own Try, so a missing column or an unconvertible value leaves
    ''' only that field as it was while the rest are still filled. A Double 5000.5 becomes Str's "
    ''' 5000.5", and Val gives 5000.5 back, with a period under any culture.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try
        Try
            PVT_HeadId = Val(NullCheckString(dr("HeadId")))
        Catch ex As Exception
        End Try
        Try
            ' NullCheckDate turns a non-text number such as 20240401 into that date's text, which
            ' the Date field converts back. A null comes back as " ", the conversion throws, and
            ' the Catch leaves the old date in place.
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
            PVT_HeadTotal = Val(NullCheckString(dr("HeadTotal")))
        Catch ex As Exception
        End Try
        Try
            PVT_HeadExempted = Val(NullCheckString(dr("HeadExempted")))
        Catch ex As Exception
        End Try
        Try
            PVT_HeadTaxable = Val(NullCheckString(dr("HeadTaxable")))
        Catch ex As Exception
        End Try
    End Sub
End Class
