' Represents one tax-section row of eight fields and exposes it three ways: typed properties,
' lookup by name through Value, and lookup by position through CurrObjVal, GetObjName and
' CurrObjOleDataType. The position-based overrides read the inherited Pvt_Position and share one
' order, from 0 TaxSection to 7 CodeNewITAct. Both constructors pass 8 to Entity_BaseClass, which
' matches that order and FieldCount. DataSetToEntity fills the fields from a DataRow, while ToXML
' and ToXMLForProcedure write them out as an XML document or as one attribute-style element. A new
' field has to be added to each of these members at the same position.
Imports System.Text
Imports System.ComponentModel
Imports System.Xml
<Serializable()>
Public Class Entity_SectionDetail
    Inherits Entity_BaseClass
#Region "Variables"
    Private PVT_TaxSection As String = ""
    Private PVT_Description As String = ""
    ''' <summary>
    ''' TaxRate, Surcharge, form and PartyId are held as Double, so they are reported as
    ''' OleDbType.Double by position and are parsed with Val when loaded from a row.
    ''' </summary>
    Private PVT_TaxRate As Double = 0
    Private PVT_Surcharge As Double = 0
    Private PVT_form As Double = 0
    Private PVT_PartyId As Double = 0
    Private PVT_SectionNewITAct As String = ""
    Private PVT_CodeNewITAct As String = ""

#End Region

#Region "Constructor"

    Public Sub New()
        ' Passes 8, the number of positions handled by the position-based overrides below; this
        ' value must change if a field is added.
        MyBase.New(8)
    End Sub

    ''' <summary>
    ''' Takes six values. SectionNewITAct and CodeNewITAct are not parameters, so callers assign
    ''' them through their properties.
    ''' </summary>
    Public Sub New(ByVal PMT_TaxSection As String, ByVal PMT_Description As String, ByVal PMT_TaxRate As Double, ByVal PMT_Surcharge As Double, ByVal PMT_form As Double, ByVal PMT_PartyId As Double)
        MyBase.New(8)
        PVT_TaxSection = PMT_TaxSection
        PVT_Description = PMT_Description
        PVT_TaxRate = PMT_TaxRate
        PVT_Surcharge = PMT_Surcharge
        PVT_form = PMT_form
        PVT_PartyId = PMT_PartyId
        PVT_SectionNewITAct = PVT_SectionNewITAct
        PVT_CodeNewITAct = PVT_CodeNewITAct
    End Sub

#End Region
#Region "Properties"

    Public Property TaxSection() As String
        Get
            Return PVT_TaxSection
        End Get
        Set(ByVal Value As String)
            PVT_TaxSection = Value
        End Set
    End Property
    Public Property SectionNewITAct() As String
        Get
            Return PVT_SectionNewITAct
        End Get
        Set(ByVal Value As String)
            PVT_SectionNewITAct = Value
        End Set
    End Property
    Public Property CodeNewITAct() As String
        Get
            Return PVT_CodeNewITAct
        End Get
        Set(ByVal Value As String)
            PVT_CodeNewITAct = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return PVT_Description
        End Get
        Set(ByVal Value As String)
            PVT_Description = Value
        End Set
    End Property

    Public Property TaxRate() As Double
        Get
            Return PVT_TaxRate
        End Get
        Set(ByVal Value As Double)
            PVT_TaxRate = Value
        End Set
    End Property

    Public Property Surcharge() As Double
        Get
            Return PVT_Surcharge
        End Get
        Set(ByVal Value As Double)
            PVT_Surcharge = Value
        End Set
    End Property

    Public Property form() As Double
        Get
            Return PVT_form
        End Get
        Set(ByVal Value As Double)
            PVT_form = Value
        End Set
    End Property

    Public Property PartyId() As Double
        Get
            Return PVT_PartyId
        End Get
        Set(ByVal Value As Double)
            PVT_PartyId = Value
        End Set
    End Property

#End Region
#Region "Function"
    ''' <summary>
    ''' Upper-cases the name before matching, so "taxrate" and "TaxRate" both return PVT_TaxRate. An
    ''' unknown name returns "" rather than failing, and a Nothing name throws
    ''' NullReferenceException at ToUpper.
    ''' </summary>
    Public Overloads Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper()
            Case "TAXSECTION"
                Return PVT_TaxSection
            Case "DESCRIPTION"
                Return PVT_Description
            Case "TAXRATE"
                Return PVT_TaxRate
            Case "SURCHARGE"
                Return PVT_Surcharge
            Case "FORM"
                Return PVT_form
            Case "PARTYID"
                Return PVT_PartyId
            Case "SECTIONNEWITACT"
                Return PVT_SectionNewITAct
            Case "CODENEWITACT"
                Return PVT_CodeNewITAct
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Reads the inherited Pvt_Position, so the position must be set on the base class before the
    ''' call. For example, position 2 yields TaxRate, and any position outside 0 to 7 yields "".
    ''' </summary>
    Public Overloads Overrides Function CurrObjVal() As Object
        Select Case MyBase.Pvt_Position
            Case 0
                Return PVT_TaxSection
            Case 1
                Return PVT_Description
            Case 2
                Return PVT_TaxRate
            Case 3
                Return PVT_Surcharge
            Case 4
                Return PVT_form
            Case 5
                Return PVT_PartyId
            Case 6
                Return PVT_SectionNewITAct
            Case 7
                Return PVT_CodeNewITAct
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Uses the same position as CurrObjVal, so a name and a value read at one position belong
    ''' together. These names also match the XML element names, the attribute names and the DataRow
    ''' column names used in this class.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "TaxSection"
            Case 1
                Return "Description"
            Case 2
                Return "TaxRate"
            Case 3
                Return "Surcharge"
            Case 4
                Return "form"
            Case 5
                Return "PartyId"
            Case 6
                Return "SectionNewITAct"
            Case 7
                Return "CodeNewITAct"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns VarChar for the four string positions and Double for the four numeric positions.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.VarChar
            Case 1
                Return OleDb.OleDbType.VarChar
            Case 2
                Return OleDb.OleDbType.Double
            Case 3
                Return OleDb.OleDbType.Double
            Case 4
                Return OleDb.OleDbType.Double
            Case 5
                Return OleDb.OleDbType.Double
            Case 6
                Return OleDb.OleDbType.VarChar
            Case 7
                Return OleDb.OleDbType.VarChar
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The fixed count 8 must stay equal to the number of positions handled above.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 8
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Builds the document as text: an XML declaration, then one SectionDetail root whose child
    ''' elements follow the position order. It then parses that text into the returned document.
    ''' </summary>
    Public Function ToXML() As XmlDocument
        Dim XStrEntity As New StringBuilder, DocEntity As New XmlDocument
        XStrEntity.Append("<?xml version='1.0' encoding='utf-8'?>")
        XStrEntity.Append("<SectionDetail>")
        ' Every value passes through AssignXmlSpChar before it is placed between its tags.
        XStrEntity.Append("<TaxSection>" + AssignXmlSpChar(PVT_TaxSection) + "</TaxSection>")
        XStrEntity.Append("<Description>" + AssignXmlSpChar(PVT_Description) + "</Description>")
        XStrEntity.Append("<TaxRate>" + AssignXmlSpChar(PVT_TaxRate.ToString(System.Globalization.CultureInfo.InvariantCulture)) + "</TaxRate>")
        XStrEntity.Append("<Surcharge>" + AssignXmlSpChar(PVT_Surcharge.ToString(System.Globalization.CultureInfo.InvariantCulture)) + "</Surcharge>")
        XStrEntity.Append("<form>" + AssignXmlSpChar(PVT_form) + "</form>")
        XStrEntity.Append("<PartyId>" + AssignXmlSpChar(PVT_PartyId) + "</PartyId>")
        XStrEntity.Append("<SectionNewITAct>" + AssignXmlSpChar(SectionNewITAct) + "</SectionNewITAct>")
        XStrEntity.Append("<CodeNewITAct>" + AssignXmlSpChar(CodeNewITAct) + "</CodeNewITAct>")
        XStrEntity.Append("</SectionDetail>")
        Try
            ' If parsing fails, the exception is swallowed and the returned XmlDocument has no
            ' root, so its DocumentElement is Nothing.
            DocEntity.LoadXml(XStrEntity.ToString())
        Catch ex As Exception
        End Try
        Return DocEntity
    End Function
#End Region
#Region "Procedures"

    ''' <summary>
    ''' Unlike ToXML, it writes no declaration and no child elements, only one self-closing
    ''' SectionDetail element with a quoted attribute per field. It returns the StringBuilder
    ''' itself, so the caller can keep appending to it.
    ''' </summary>
    Public Function ToXMLForProcedure() As System.Text.StringBuilder
        Dim XStrEntity As New StringBuilder
        XStrEntity.Append("<SectionDetail ")
        ' Each value is passed through AssignXmlSpChar before being placed between the double
        ' quotes that delimit the attribute.
        XStrEntity.Append(" TaxSection = """ + AssignXmlSpChar(PVT_TaxSection.ToString()) + """")
        XStrEntity.Append(" Description = """ + AssignXmlSpChar(PVT_Description.ToString()) + """")
        ' The invariant culture always writes a period as the decimal point, so 10.5 is written as "10.5".
        XStrEntity.Append(" TaxRate = """ + AssignXmlSpChar(PVT_TaxRate.ToString(System.Globalization.CultureInfo.InvariantCulture)) + """")
        XStrEntity.Append(" Surcharge = """ + AssignXmlSpChar(PVT_Surcharge.ToString(System.Globalization.CultureInfo.InvariantCulture)) + """")
        XStrEntity.Append(" form = """ + AssignXmlSpChar(PVT_form.ToString()) + """")
        XStrEntity.Append(" PartyId = """ + AssignXmlSpChar(PVT_PartyId.ToString()) + """")
        XStrEntity.Append(" SectionNewITAct = """ + AssignXmlSpChar(SectionNewITAct.ToString()) + """")
        XStrEntity.Append(" CodeNewITAct = """ + AssignXmlSpChar(CodeNewITAct.ToString()) + """")
        XStrEntity.Append("/>")
        Try
            Return XStrEntity
        Catch ex As Exception
        End Try
    End Function


#End Region
    ''' <summary>
    ''' Reads each column in its own Try. A missing column or a failed conversion leaves only that
    ''' field at its previous value, and the remaining columns are still read.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            PVT_TaxSection = NullCheckString(dr("TaxSection"))
        Catch ex As Exception
        End Try
        Try
            PVT_Description = NullCheckString(dr("Description"))
        Catch ex As Exception
        End Try
        Try
            ' Val parses the leading number with a period as the decimal point, so "12.5" gives
            ' 12.5 and "12.5abc" also gives 12.5. Text with no leading number, such as an empty
            ' string, gives 0.
            PVT_TaxRate = Val(NullCheckString(dr("TaxRate")))
        Catch ex As Exception
        End Try
        Try
            PVT_Surcharge = Val(NullCheckString(dr("Surcharge")))
        Catch ex As Exception
        End Try
        Try
            PVT_form = Val(NullCheckString(dr("form")))
        Catch ex As Exception
        End Try
        Try
            PVT_PartyId = Val(NullCheckString(dr("PartyId")))
        Catch ex As Exception
        End Try
        Try
            PVT_SectionNewITAct = NullCheckString(dr("SectionNewITAct"))
        Catch ex As Exception
        End Try
        Try
            PVT_CodeNewITAct = NullCheckString(dr("CodeNewITAct"))
        Catch ex As Exception
        End Try
    End Sub
End Class
