''' <summary>
''' Holds a three-value record of two Integer ids and a Boolean flag, following the same entity
''' pattern. The base class is built with a count of 3. The positional accessors switch on the
''' inherited Pvt_Position in the order AssesseeId, Headid, chkState. Value looks fields up by name,
''' and DataSetToEntity loads them from a row.
''' </summary>
<Serializable()> Public Class HeadOptions
    Inherits Entity_BaseClass

    Private PVT_AssesseeId As Integer
    Private PVT_Headid As Integer
    Private PVT_chkState As Boolean

    Public Sub New()
        MyBase.New(3) 'No of Fields

        PVT_AssesseeId = 0
        PVT_Headid = 0
        PVT_chkState = False

    End Sub

    ''' <summary>
    ''' Parameter order matches position order 0 to 2 used by the positional switches.
    ''' </summary>
    Public Sub New(ByVal PMT_AssesseeId As Integer, ByVal PMT_Headid As Integer, ByVal PMT_chkState As Boolean)
        MyBase.New(3) 'No of Fields, In order of fields 
        PVT_AssesseeId = PMT_AssesseeId
        PVT_Headid = PMT_Headid
        PVT_chkState = PMT_chkState

    End Sub


    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(ByVal vNewValue As Integer)
            PVT_AssesseeId = vNewValue
        End Set
    End Property


    Public Property Headid() As Integer
        Get
            Return PVT_Headid
        End Get
        Set(ByVal vNewValue As Integer)
            PVT_Headid = vNewValue
        End Set
    End Property


    Public Property chkState() As Boolean
        Get
            Return PVT_chkState
        End Get
        Set(ByVal vNewValue As Boolean)
            PVT_chkState = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Matching is case-insensitive through ToUpper; an unknown name returns an empty string rather
    ''' than throwing.
    ''' </summary>
    Public Function Value(ByVal FieldName As String)

        Select Case FieldName.ToUpper
            Case "ASSESSEEID"
                Return PVT_AssesseeId
            Case "HEADID"
                Return PVT_Headid
            Case "CHKSTATE"
                Return PVT_chkState
            Case Else
                Return ""
        End Select

    End Function


    Public Overrides Function CurrObjVal()

        Select Case Pvt_Position
            Case 0
                Return PVT_AssesseeId
            Case 1
                Return PVT_Headid
            Case 2
                Return PVT_chkState
            Case Else
                Return ""
        End Select

    End Function


    Public Overrides Function GetObjName()

        Select Case Pvt_Position
            Case 0
                Return "AssesseeId"
            Case 1
                Return "Headid"
            Case 2
                Return "chkState"
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' Both Integer ids are reported as Decimal and the flag as Boolean.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDb.OleDbType

        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.Decimal
            Case 1
                Return OleDb.OleDbType.Decimal
            Case 2
                Return OleDb.OleDbType.Boolean
            Case Else
                Return ""
        End Select

    End Function


    Public Function FieldCount() As Integer

        Try
            Return 3
        Catch ex As Exception
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' Each field loads in its own Try, so a missing column or bad value keeps that field's earlier
    ''' value without stopping the others.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)

        Try
            PVT_AssesseeId = Val(NullCheckString(dr("AssesseeId")))
        Catch ex As Exception
        End Try

        Try
            ' The Double from Val is rounded half to even on assignment to Integer, so "7.5"
            ' stores 8 and "6.5" stores 6.
            PVT_Headid = Val(NullCheckString(dr("Headid")))
        Catch ex As Exception
        End Try

        Try
            ' The text is converted to Boolean implicitly: "True" or "False" in any case work, and
            ' numeric text gives True when nonzero. Any other text throws InvalidCastException,
            ' which the Catch swallows, leaving chkState unchanged.
            PVT_chkState = NullCheckString(dr("chkState"))
        Catch ex As Exception
        End Try


    End Sub


End Class
