''' <summary>
''' State Code
''' </summary>
<Serializable()> _
Public Class StateCode
#Region "Variables"
    ''' <summary>
    ''' An instance built with no arguments reports 0 for StateCode and "" for StateName.
    ''' </summary>
    Private PVT_StateCode As Double = 0
    Private PVT_StateName As String = ""
#End Region
#Region "Constructor"
    Public Sub New()
    End Sub
    Public Sub New(ByVal PMT_StateCode As Double, ByVal PMT_StateName As String)
        PVT_StateCode = PMT_StateCode
        PVT_StateName = PMT_StateName
    End Sub
#End Region

#Region "Properties"
    Public Property StateCode() As Double
        Get
            Return PVT_StateCode
        End Get
        Set(ByVal Value As Double)
            PVT_StateCode = Value
        End Set
    End Property
    Public Property StateName() As String
        Get
            Return PVT_StateName
        End Get
        Set(ByVal Value As String)
            PVT_StateName = Value
        End Set
    End Property

#End Region

#Region "Procedures"
    ''' <summary>
    ''' Upper-cases the name before matching; any other name returns "", and a Nothing name throws
    ''' NullReferenceException at ToUpper.
    ''' </summary>
    Public Overloads Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper()
            Case "STATECODE"
                Return PVT_StateCode
            Case "STATENAME"
                Return PVT_StateName
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Index 0 is StateCode and 1 is StateName, the same order Field uses, so Value(i) and Field(i)
    ''' describe one column. Any other index returns "".
    ''' </summary>
    Public Overloads Function Value(ByVal FieldIndex As Integer) As Object
        Select Case FieldIndex
            Case 0
                Return PVT_StateCode
            Case 1
                Return PVT_StateName
            Case Else
                Return ""
        End Select
    End Function
    Public Function Field(ByVal FieldIndex As Integer) As String
        Select Case FieldIndex
            Case 0
                Return "StateCode"
            Case 1
                Return "StateName"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns 2, the number of indexes that Value and Field handle.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 2
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Each column is read in its own Try, so a missing column leaves only that field unchanged.
    ''' Val turns "12" into 12, and text without a leading number into 0.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            PVT_StateCode = Val(NullCheckString(dr("StateCode")))
        Catch ex As Exception
        End Try
        Try
            PVT_StateName = NullCheckString(dr("StateName"))
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
