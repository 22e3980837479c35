' Holds one address record of seven fields keyed by ID and moves it between a DataRow, positional
' accessors and two XML shapes. CurrObjVal, GetObjName and CurrObjOleDataType all read the same
' Pvt_Position and stay aligned from 0 for ID through 6 for CITCol2. That matches the count of 7
' given to the base constructor and returned by FieldCount. ToXML builds one element per field
' inside a parsed XmlDocument, while ToXMLForProcedure builds a single element that carries every
' field as an attribute.
Imports System.Data
Imports System.Data.OleDb
Imports System.Xml


<Serializable()>
Public Class Entity_CITAddress
    Inherits Entity_BaseClass

#Region "Class Level Variables"
    Private PVT_ID As Integer
    Private PVT_Jurisdiction As String
    Private PVT_Address As String
    Private PVT_City As String
    ''' <summary>
    ''' Kept as a String, so a PIN code with leading zeros keeps them.
    ''' </summary>
    Private PVT_PinCode As String
    Private PVT_CITCol1 As String
    Private PVT_CITCol2 As Double

#End Region

#Region "Default Constructor"

    Public Sub New()
        ' This 7 must equal FieldCount and the number of positions the Select Case blocks below
        ' handle.
        MyBase.New(7)
        PVT_ID = 0
        PVT_Jurisdiction = ""
        PVT_Address = ""
        PVT_City = ""
        PVT_PinCode = ""
        PVT_CITCol1 = ""
        PVT_CITCol2 = 0
    End Sub

#End Region

#Region "Parametrized Constructor"

    Public Sub New(
                  ByVal PMT_ID As Integer,
                  ByVal PMT_Jurisdiction As String,
                  ByVal PMT_Address As String,
                  ByVal PMT_City As String,
                  ByVal PMT_PinCode As String,
                  ByVal PMT_CITCol1 As String,
                  ByVal PMT_CITCol2 As Double
    )
        MyBase.New(7)
        PVT_ID = PMT_ID
        PVT_Jurisdiction = PMT_Jurisdiction
        PVT_Address = PMT_Address
        PVT_City = PMT_City
        PVT_PinCode = PMT_PinCode
        PVT_CITCol1 = PMT_CITCol1
        PVT_CITCol2 = PMT_CITCol2

    End Sub

#End Region

#Region "Public Properties"

    Public Property ID() As Integer
        Get
            Return PVT_ID
        End Get
        Set(value As Integer)
            PVT_ID = value
        End Set
    End Property
    Public Property Jurisdiction() As String
        Get
            Return PVT_Jurisdiction
        End Get
        Set(value As String)
            PVT_Jurisdiction = value
        End Set
    End Property
    Public Property Address() As String
        Get
            Return PVT_Address
        End Get
        Set(value As String)
            PVT_Address = value
        End Set
    End Property
    Public Property City() As String
        Get
            Return PVT_City
        End Get
        Set(value As String)
            PVT_City = value
        End Set
    End Property
    Public Property PinCode() As String
        Get
            Return PVT_PinCode
        End Get
        Set(value As String)
            PVT_PinCode = value
        End Set
    End Property
    Public Property CITCol1() As String
        Get
            Return PVT_CITCol1
        End Get
        Set(value As String)
            PVT_CITCol1 = value
        End Set
    End Property
    Public Property CITCol2() As Double
        Get
            Return PVT_CITCol2
        End Get
        Set(value As Double)
            PVT_CITCol2 = value
        End Set
    End Property


#End Region

#Region "All Functions"

    ''' <summary>
    ''' The name is upper-cased first, so lookups ignore case, and an unknown name gives an empty
    ''' String.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "ID"
                Return PVT_ID
            Case "JURISDICTION"
                Return PVT_Jurisdiction
            Case "ADDRESS"
                Return PVT_Address
            Case "CITY"
                Return PVT_City
            Case "PINCODE"
                Return PVT_PinCode
            Case "CITCOL1"
                Return PVT_CITCol1
            Case "CITCOL2"
                Return PVT_CITCol2
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Positions 0 to 6 follow the declaration order of the fields, and any other position yields
    ''' an empty String.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object

        Select Case Pvt_Position
            Case 0
                Return PVT_ID
            Case 1
                Return PVT_Jurisdiction
            Case 2
                Return PVT_Address
            Case 3
                Return PVT_City
            Case 4
                Return PVT_PinCode
            Case 5
                Return PVT_CITCol1
            Case 6
                Return PVT_CITCol2
            Case Else
                Return ""
        End Select

    End Function

    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return ("ID")
            Case 1
                Return ("Jurisdiction")
            Case 2
                Return ("Address")
            Case 3
                Return ("City")
            Case 4
                Return ("PinCode")
            Case 5
                Return ("CITCol1")
            Case 6
                Return ("CITCol2")
            Case Else
                Return ("")
        End Select
    End Function

    ''' <summary>
    ''' ID maps to OleDbType.Integer here, whereas Commuted_pension maps its Integer fields to
    ''' Decimal. The five String fields map to VarChar and CITCol2 maps to Double.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.Integer
            Case 1
                Return OleDb.OleDbType.VarChar
            Case 2
                Return OleDb.OleDbType.VarChar
            Case 3
                Return OleDb.OleDbType.VarChar
            Case 4
                Return OleDb.OleDbType.VarChar
            Case 5
                Return OleDb.OleDbType.VarChar
            Case 6
                Return OleDb.OleDbType.Double
            Case Else
                Return ""
        End Select

    End Function

    Public Function FieldCount() As Integer
        Try
            Return 7
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Builds the XML as text and then parses it with LoadXml. If parsing throws, the exception is
    ''' discarded and the returned XmlDocument is empty, so its DocumentElement is Nothing.
    ''' </summary>
    Public Function ToXML() As XmlDocument
        Dim strXml As New System.Text.StringBuilder
        Dim xmlDoc As New XmlDocument

        strXml.Append("<?xml version='1.0' encoding='utf-8'?>")
        strXml.Append("<CITAddress>")
        ' PVT_ID is an Integer and is converted to a String implicitly as it goes into
        ' AssignXmlSpChar.
        strXml.Append("<ID>" & AssignXmlSpChar(PVT_ID) & "</ID>")
        strXml.Append("<Jurisdiction>" & AssignXmlSpChar(PVT_Jurisdiction) & "</Jurisdiction>")
        strXml.Append("<Address>" & AssignXmlSpChar(PVT_Address) & "</Address>")
        strXml.Append("<City>" & AssignXmlSpChar(PVT_City) & "</City>")
        strXml.Append("<PinCode>" & AssignXmlSpChar(PVT_PinCode) & "</PinCode>")
        strXml.Append("<CITCol1>" & AssignXmlSpChar(PVT_CITCol1) & "</CITCol1>")
        ' Formats with the invariant culture, so the element text is the same on every machine and
        ' matches the CITCol2 attribute that ToXMLForProcedure writes.
        strXml.Append("<CITCol2>" & AssignXmlSpChar(PVT_CITCol2.ToString(System.Globalization.CultureInfo.InvariantCulture)) & "</CITCol2>")
        strXml.Append("</CITAddress>")
        Try
            xmlDoc.LoadXml(strXml.ToString)
        Catch ex As Exception
        End Try
        Return xmlDoc
    End Function

    ''' <summary>
    ''' Emits one self-closing CITAddress element with seven attributes in field order and, unlike
    ''' ToXML, no XML declaration or parsing step.
    ''' </summary>
    Public Function ToXMLForProcedure() As System.Text.StringBuilder
        Dim strXml As New System.Text.StringBuilder
        strXml.Append("<CITAddress ")

        strXml.Append(" ID = """ & AssignXmlSpChar(PVT_ID.ToString) & """")

        strXml.Append(" Jurisdiction = """ & AssignXmlSpChar(PVT_Jurisdiction.ToString) & """")

        strXml.Append(" Address = """ & AssignXmlSpChar(PVT_Address.ToString) & """")

        strXml.Append(" City = """ & AssignXmlSpChar(PVT_City.ToString) & """")

        strXml.Append(" PinCode = """ & AssignXmlSpChar(PVT_PinCode.ToString) & """")

        strXml.Append(" CITCol1 = """ & AssignXmlSpChar(PVT_CITCol1.ToString) & """")

        ' The invariant culture always writes a period as the decimal point, so 1.5 is written as "1.5".
        strXml.Append(" CITCol2 = """ & AssignXmlSpChar(PVT_CITCol2.ToString(System.Globalization.CultureInfo.InvariantCulture)) & """")

        strXml.Append("/>")
        Try
            Return strXml
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Every column has its own Try, so a missing column or a bad value leaves only that field
    ''' unchanged while the rest still load.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val returns 0 for a non-numeric ID, and its Double result is rounded into the
            ' Integer.
            PVT_ID = Val(NullCheckString(dr("ID")))
        Catch ex As Exception

        End Try
        Try
            PVT_Jurisdiction = NullCheckString(dr("Jurisdiction"))
        Catch ex As Exception

        End Try
        Try
            PVT_Address = NullCheckString(dr("Address"))
        Catch ex As Exception

        End Try
        Try
            PVT_City = NullCheckString(dr("City"))
        Catch ex As Exception

        End Try
        Try
            PVT_PinCode = NullCheckString(dr("PinCode"))
        Catch ex As Exception

        End Try
        Try
            PVT_CITCol1 = NullCheckString(dr("CITCol1"))
        Catch ex As Exception

        End Try
        Try
            ' Val reads a period as the decimal point in any culture, so "2.75" loads as 2.75, the
            ' same form the XML methods write out.
            PVT_CITCol2 = Val(NullCheckString(dr("CITCol2")))
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
