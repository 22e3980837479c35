''' <summary>
''' Holds a code and a ministry name as strings and fills them from a DataRow by column name. Unlike
''' MedicalInIndia it has no base class and no position cursor. Instead, Field maps indexes 0 and 1
''' to the column names and FieldCount returns 2, so a caller can loop over the indexes and pass
''' each name to Value. Both strings start empty, and Value returns an empty string for an unknown
''' name, so an unknown name and an empty field return the same value.
''' </summary>
<Serializable()> Public Class Ministry
#Region "Variable Decleration"
    Private PVT_Code As String
    Private PVT_MinistryName As String

#End Region
#Region "Constructor"
    Public Sub New()
        PVT_Code = ""
        PVT_MinistryName = ""
    End Sub
    Public Sub New(ByVal PMT_Code As String, ByVal PMT_MinistryName As String)
        PVT_Code = PMT_Code
        PVT_MinistryName = PMT_MinistryName
    End Sub

#End Region
#Region "Property Decleration"
    Public Property Code() As String
        Get
            Return PVT_Code
        End Get
        Set(ByVal value As String)
            PVT_Code = value
        End Set
    End Property
    Public Property MinistryName() As String
        Get
            Return PVT_MinistryName
        End Get
        Set(ByVal value As String)
            PVT_MinistryName = value
        End Set
    End Property

#End Region
#Region "Methods & Function"
    ''' <summary>
    ''' The name is upper-cased before matching, so "code" and "CODE" both return PVT_Code.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "CODE" : Return PVT_Code
            Case "MINISTRYNAME" : Return PVT_MinistryName
            Case Else : Return ""
        End Select
    End Function
    Public Function Field(ByVal FieldIndex As Integer) As String
        Select Case FieldIndex
            Case 0 : Return "Code"
            Case 1 : Return "MinistryName"
            Case Else : Return ""
        End Select
    End Function
    Public Function FieldCount() As Integer
        Try
            Return 2
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Each column has its own Try block, so a missing "MinistryName" column still lets Code load
    ''' and leaves the name at its previous value.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            PVT_Code = NullCheckString(dr.Item("Code"))
        Catch ex As Exception

        End Try
        Try
            PVT_MinistryName = NullCheckString(dr.Item("MinistryName"))
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
