' Holds a single company-type string and exposes it by property, by column name, by index and as
' an XML attribute string. It inherits no base class, so instead of positional overrides it offers
' its own index-based Value, Field and FieldCount, which cover only index 0.
Option Explicit On

Imports System.Data
Imports System.Data.OleDb.OleDbType
Imports System.Text

<Serializable()>
Public Class CompanyType

#Region "Class Level Variables"

    Private PVT_CType As String
#End Region

#Region "Default Constructor"

    Public Sub New()
        PVT_CType = ""
    End Sub

#End Region

#Region "Parametrized Constructor"

    Public Sub New(ByVal PMT_CType As String
    )
        PVT_CType = PMT_CType
    End Sub

#End Region

#Region "Public Properties"

    Public Property C_Type() As String
        Get
            Return PVT_CType
        End Get
        Set(ByVal value As String)
            PVT_CType = value
        End Set
    End Property
#End Region


#Region "All Functions"

    ''' <summary>
    ''' The lookup key is "CTYPE", not the property name C_Type, so Value("C_Type") returns an empty
    ''' String.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "CTYPE"
                Return PVT_CType
            Case Else
                Return ""
        End Select
    End Function

    Public Function Value(ByVal FieldIndex As Integer) As Object
        Select Case FieldIndex
            Case 0
                Return PVT_CType
            Case Else
                Return ""
        End Select
    End Function

    Public Function Field(ByVal FieldIndex As Integer) As String
        Select Case FieldIndex
            Case 0
                Return "CType"
            Case Else
                Return ""
        End Select
    End Function
    Public Function FieldCount() As Integer
        Try
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Produces a single self-closing CompanyType element with no XML declaration, whose CType
    ''' attribute holds the stored value after it passes through AssignXmlSpChar.
    ''' </summary>
    Public Function ToXMLForProcedure() As System.Text.StringBuilder
        Dim strXml As New StringBuilder
        strXml.Append("<CompanyType ")

        strXml.Append(" CType = """ & AssignXmlSpChar(PVT_CType.ToString) & """")

        strXml.Append("/>")
        Try
            Return strXml
        Catch ex As Exception
        End Try
    End Function
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            PVT_CType = NullCheckString(dr("CType"))
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
