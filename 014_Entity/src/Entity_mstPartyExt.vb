' Holds one flat record of thirteen values, one numeric identifier and twelve strings, and
' converts it between a DataRow, an XML document and an attribute-only XML fragment. The inherited
' base class drives positional access through Pvt_Position. CurrObjVal, GetObjName and
' CurrObjOleDataType each answer for the field at that position, so positions 0 to 12 must keep
' the same order in all three and must match FieldCount and the count passed to the base
' constructor. Value gives access to the same fields by case-insensitive name instead of by
' position.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports System.Text

<Serializable()> _
Public Class Entity_mstPartyExt
    Inherits Entity_BaseClass

#Region "Variables"
    ''' <summary>
    ''' This is the only numeric field. DataSetToEntity reads it through Val, so non-numeric text
    ''' becomes 0 rather than an error.
    ''' </summary>
    Private PVT_PartyId As Double
    Private PVT_EmailId As String
    Private PVT_Other1 As String
    Private PVT_Other2 As String
    Private PVT_ContactNo As String
    Private PVT_TIN_No As String
    Private PVT_TAXATION_115BAC As String
    Private PVT_IsSrCitizen As String
    Private PVT_DocumentNo As String
    Private PVT_PanStatus As String
    Private PVT_AadharNo As String
    Private PVT_NoDed As String
    ''' <summary>
    ''' It is read from the "PartyStatus" column and written to the "PartyStatus" element, and
    ''' GetObjName reports it as "PartyStatus" at position 12, but Value finds it only under
    ''' "PARTYSTATUS_DESC".
    ''' </summary>
    Private PVT_PARTY_STATUS_DESC As String
#End Region

    Public Sub New()
        ' The 13 passed here equals the number of positions, 0 to 12, handled by CurrObjVal, and
        ' the value FieldCount returns.
        MyBase.New(13)
        ' Every string field starts as "" rather than Nothing. ToXMLForProcedure relies on this
        ' because it calls ToString on each field.
        PVT_PartyId = 0
        PVT_EmailId = ""
        PVT_Other1 = ""
        PVT_Other2 = ""
        PVT_ContactNo = ""
        PVT_TIN_No = ""
        PVT_IsSrCitizen = ""
        PVT_DocumentNo = ""
        PVT_PanStatus = ""
        PVT_AadharNo = ""
        PVT_NoDed = ""
        PVT_TAXATION_115BAC = ""
        PVT_PARTY_STATUS_DESC = ""
    End Sub

    ''' <summary>
    ''' The parameters come in the same order as positions 0 to 12, so values can be passed in
    ''' CurrObjVal order. Each value is stored exactly as given, including Nothing.
    ''' </summary>
    Public Sub New(ByVal PMT_PartyId As Double, ByVal PMT_EmailId As String, ByVal PMT_Other1 As String, ByVal PMT_Other2 As String, ByVal PMT_ContactNo As String,
                   ByVal PMT_TIN_No As String, ByVal PMT_IsSrCitizen As String, ByVal PMT_DocumentNo As String, ByVal PMT_PanStatus As String, ByVal PMT_AadharNo As String,
                   ByVal PMT_NoDed As String, ByVal PMT_TAXATION_115BAC As String, ByVal PMT_PRTYSTATUS_DESC As String)

        MyBase.New(13)
        PVT_PartyId = PMT_PartyId
        PVT_EmailId = PMT_EmailId
        PVT_Other1 = PMT_Other1
        PVT_Other2 = PMT_Other2
        PVT_ContactNo = PMT_ContactNo
        PVT_TIN_No = PMT_TIN_No
        PVT_IsSrCitizen = PMT_IsSrCitizen
        PVT_DocumentNo = PMT_DocumentNo
        PVT_PanStatus = PMT_PanStatus
        PVT_AadharNo = PMT_AadharNo
        PVT_NoDed = PMT_NoDed
        PVT_TAXATION_115BAC = PMT_TAXATION_115BAC
        PVT_PARTY_STATUS_DESC = PMT_PRTYSTATUS_DESC

    End Sub
    Public Property PartyId() As Double
        Get
            Return PVT_PartyId
        End Get
        Set(ByVal value As Double)
            PVT_PartyId = value
        End Set
    End Property
    Public Property EmailId() As String
        Get
            Return PVT_EmailId
        End Get
        Set(ByVal value As String)
            PVT_EmailId = value
        End Set
    End Property
    Public Property Other1() As String
        Get
            Return PVT_Other1
        End Get
        Set(ByVal value As String)
            PVT_Other1 = value
        End Set
    End Property
    Public Property Other2() As String
        Get
            Return PVT_Other2
        End Get
        Set(ByVal value As String)
            PVT_Other2 = value
        End Set
    End Property
    Public Property ContactNo() As String
        Get
            Return PVT_ContactNo
        End Get
        Set(ByVal value As String)
            PVT_ContactNo = value
        End Set
    End Property
    Public Property TIN_No() As String
        Get
            Return PVT_TIN_No
        End Get
        Set(ByVal value As String)
            PVT_TIN_No = value
        End Set
    End Property
    Public Property IsSrCitizen() As String
        Get
            Return PVT_IsSrCitizen
        End Get
        Set(ByVal value As String)
            PVT_IsSrCitizen = value
        End Set
    End Property
    Public Property DocumentNo() As String
        Get
            Return PVT_DocumentNo
        End Get
        Set(ByVal value As String)
            PVT_DocumentNo = value
        End Set
    End Property
    Public Property PanStatus() As String
        Get
            Return PVT_PanStatus
        End Get
        Set(ByVal value As String)
            PVT_PanStatus = value
        End Set
    End Property
    Public Property AadharNo() As String
        Get
            Return PVT_AadharNo
        End Get
        Set(ByVal value As String)
            PVT_AadharNo = value
        End Set
    End Property
    Public Property NoDed() As String
        Get
            Return PVT_NoDed
        End Get
        Set(ByVal value As String)
            PVT_NoDed = value
        End Set
    End Property
    Public Property TAXATION_115BAC() As String
        Get
            Return PVT_TAXATION_115BAC
        End Get
        Set(ByVal value As String)
            PVT_TAXATION_115BAC = value
        End Set
    End Property

    ''' <summary>
    ''' The property name differs from both the column and the XML element, which are named
    ''' "PartyStatus".
    ''' </summary>
    Public Property PARTYSTATUS_DESC() As String
        Get
            Return PVT_PARTY_STATUS_DESC
        End Get
        Set(ByVal value As String)
            PVT_PARTY_STATUS_DESC = value
        End Set
    End Property
    ''' <summary>
    ''' FieldName is upper-cased before matching, so "partyid" and "PartyId" both return PartyId as
    ''' a boxed Double. An unrecognised name returns "" instead of raising, while a Nothing
    ''' FieldName raises when ToUpper is called.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        'Use     : Returns respective field Name 
        '          of Current object
        Select Case FieldName.ToUpper
            Case "PARTYID"
                Return PVT_PartyId
            Case "EMAILID"
                Return PVT_EmailId
            Case "OTHER1"
                Return PVT_Other1
            Case "OTHER2"
                Return PVT_Other2
            Case "CONTACTNO"
                Return PVT_ContactNo
            Case "TIN_NO"
                Return PVT_TIN_No
            Case "ISSRCITIZEN"
                Return PVT_IsSrCitizen
            Case "DOCUMENTNO"
                Return PVT_DocumentNo
            Case "PANSTATUS"
                Return PVT_PanStatus
            Case "AADHARNO"
                Return PVT_AadharNo
            Case "NODED"
                Return PVT_NoDed
            Case "TAXATION_115BAC"
                Return PVT_TAXATION_115BAC
            ' Only this spelling reaches the status field. "PartyStatus", the name GetObjName
            ' gives, falls to Case Else and returns "".
            Case "PARTYSTATUS_DESC"
                Return PVT_PARTY_STATUS_DESC
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the field at the base class's current position; for example, position 4 gives
    ''' ContactNo. Positions outside 0 to 12 return "".
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0
                Return PVT_PartyId
            Case 1
                Return PVT_EmailId
            Case 2
                Return PVT_Other1
            Case 3
                Return PVT_Other2
            Case 4
                Return PVT_ContactNo
            Case 5
                Return PVT_TIN_No
            Case 6
                Return PVT_IsSrCitizen
            Case 7
                Return PVT_DocumentNo
            Case 8
                Return PVT_PanStatus
            Case 9
                Return PVT_AadharNo
            Case 10
                Return PVT_NoDed
            Case 11
                Return PVT_TAXATION_115BAC
            Case 12
                Return PVT_PARTY_STATUS_DESC
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The names returned here match the XML element names written by ToXML and the column names
    ''' read by DataSetToEntity, including "PartyStatus" at position 12.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "PartyId"
            Case 1
                Return "EmailId"
            Case 2
                Return "Other1"
            Case 3
                Return "Other2"
            Case 4
                Return "ContactNo"
            Case 5
                Return "TIN_No"
            Case 6
                Return "IsSrCitizen"
            Case 7
                Return "DocumentNo"
            Case 8
                Return "PanStatus"
            Case 9
                Return "AadharNo"
            Case 10
                Return "NoDed"
            Case 11
                Return "TAXATION_115BAC"
            Case 12
                Return "PartyStatus"
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Position 0 maps to Double to match the numeric PartyId, and positions 1 to 12 map to
    ''' VarChar.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        'Use     : Supply OleDbType of Current Field
        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.Double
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
                Return OleDb.OleDbType.VarChar
            Case 7
                Return OleDb.OleDbType.VarChar
            Case 8
                Return OleDb.OleDbType.VarChar
            Case 9
                Return OleDb.OleDbType.VarChar
            Case 10
                Return OleDb.OleDbType.VarChar
            Case 11
                Return OleDb.OleDbType.VarChar
            Case 12
                Return OleDb.OleDbType.VarChar
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' This is a fixed count, so it must change whenever a position is added to or removed from the
    ''' positional functions.
    ''' </summary>
    Public Function FieldCount() As Integer
        'Use     : Returns No. of fields
        Try
            Return 13
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds the XML as text, with one child element per field in position order, escapes each
    ''' value through AssignXmlSpChar, and then parses the text into a document.
    ''' </summary>
    Public Function ToXML() As Xml.XmlDocument
        Dim strStr As New System.Text.StringBuilder, xmlDoc As New Xml.XmlDocument
        strStr.Append("<?xml version='1.0' encoding='utf-8'?>")
        strStr.Append("<mstPartyExt>")
        strStr.Append("<PartyId>" & AssignXmlSpChar(PVT_PartyId) & "</PartyId>")
        strStr.Append("<EmailId>" & AssignXmlSpChar(PVT_EmailId) & "</EmailId>")
        strStr.Append("<Other1>" & AssignXmlSpChar(PVT_Other1) & "</Other1>")
        strStr.Append("<Other2>" & AssignXmlSpChar(PVT_Other2) & "</Other2>")
        strStr.Append("<ContactNo>" & AssignXmlSpChar(PVT_ContactNo) & "</ContactNo>")
        strStr.Append("<TIN_No>" & AssignXmlSpChar(PVT_TIN_No) & "</TIN_No>")
        strStr.Append("<IsSrCitizen>" & AssignXmlSpChar(PVT_IsSrCitizen) & "</IsSrCitizen>")
        strStr.Append("<DocumentNo>" & AssignXmlSpChar(PVT_DocumentNo) & "</DocumentNo>")
        strStr.Append("<PanStatus>" & AssignXmlSpChar(PVT_PanStatus) & "</PanStatus>")
        strStr.Append("<AadharNo>" & AssignXmlSpChar(PVT_AadharNo) & "</AadharNo>")
        strStr.Append("<NoDed>" & AssignXmlSpChar(PVT_NoDed) & "</NoDed>")
        strStr.Append("<TAXATION_115BAC>" & AssignXmlSpChar(PVT_TAXATION_115BAC) & "</TAXATION_115BAC>")
        strStr.Append("<PartyStatus>" & AssignXmlSpChar(PVT_PARTY_STATUS_DESC) & "</PartyStatus>")
        strStr.Append("</mstPartyExt>")
        Try
            ' If the text fails to parse, the exception is swallowed and the returned XmlDocument
            ' has no content.
            xmlDoc.LoadXml(strStr.ToString)
        Catch ex As Exception

        End Try
        Return xmlDoc
    End Function

    ''' <summary>
    ''' Produces one self-closing mstPartyExt element with each field as a double-quoted attribute
    ''' and no XML declaration. It returns the StringBuilder itself so a caller can keep appending,
    ''' for example several records into one procedure argument.
    ''' </summary>
    Public Function ToXMLForProcedure() As System.Text.StringBuilder
        'Use     : Stores current object Value as a xml format
        Dim strStrF As New System.Text.StringBuilder
        strStrF.Append("<mstPartyExt ")
        ' Double.ToString uses the current culture, so a PartyId of 5 gives "5", but a fractional
        ' value's decimal separator depends on the machine's settings.
        strStrF.Append(" PartyId = """ & AssignXmlSpChar(PVT_PartyId.ToString) & """")
        ' ToString is called on each string field, so any field set to Nothing through its
        ' property raises an exception here.
        strStrF.Append(" EmailId = """ & AssignXmlSpChar(PVT_EmailId.ToString) & """")
        strStrF.Append(" Other1 = """ & AssignXmlSpChar(PVT_Other1.ToString) & """")
        strStrF.Append(" Other2 = """ & AssignXmlSpChar(PVT_Other2.ToString) & """")
        strStrF.Append(" ContactNo = """ & AssignXmlSpChar(PVT_ContactNo.ToString) & """")
        strStrF.Append(" TIN_No = """ & AssignXmlSpChar(PVT_TIN_No.ToString) & """")
        strStrF.Append(" IsSrCitizen = """ & AssignXmlSpChar(PVT_IsSrCitizen.ToString) & """")
        strStrF.Append(" DocumentNo = """ & AssignXmlSpChar(PVT_DocumentNo.ToString) & """")
        strStrF.Append(" PanStatus = """ & AssignXmlSpChar(PVT_PanStatus.ToString) & """")
        strStrF.Append(" AadharNo = """ & AssignXmlSpChar(PVT_AadharNo.ToString) & """")
        strStrF.Append(" NoDed = """ & AssignXmlSpChar(PVT_NoDed.ToString) & """")
        strStrF.Append(" TAXATION_115BAC = """ & AssignXmlSpChar(PVT_TAXATION_115BAC.ToString) & """")
        strStrF.Append(" PartyStatus = """ & AssignXmlSpChar(PVT_PARTY_STATUS_DESC.ToString) & """")
        strStrF.Append("/>")
        Try
            ToXMLForProcedure = strStrF
        Catch ex As Exception
            ToXMLForProcedure = strStrF
        End Try
    End Function
    ''' <summary>
    ''' Each column is read in its own Try, so a missing column or a bad value leaves only that
    ''' field unchanged and the rest still load. The row's column names must match the names
    ''' GetObjName returns.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        'Use    :with given datarow, fill values to Entity object
        Try
            ' NullCheckString's result goes through Val, which reads leading digits: "42" gives
            ' 42, "12abc" gives 12 and "" gives 0.
            PVT_PartyId = Val(NullCheckString(dr.Item("PartyId")))
        Catch ex As Exception

        End Try
        Try
            PVT_EmailId = NullCheckString(dr.Item("EmailId"))
        Catch ex As Exception

        End Try
        Try
            PVT_Other1 = NullCheckString(dr.Item("Other1"))
        Catch ex As Exception

        End Try
        Try
            PVT_Other2 = NullCheckString(dr.Item("Other2"))
        Catch ex As Exception

        End Try
        Try
            PVT_ContactNo = NullCheckString(dr.Item("ContactNo"))
        Catch ex As Exception

        End Try
        Try
            PVT_TIN_No = NullCheckString(dr.Item("TIN_No"))
        Catch ex As Exception

        End Try
        Try
            PVT_IsSrCitizen = NullCheckString(dr.Item("IsSrCitizen"))
        Catch ex As Exception

        End Try
        Try
            PVT_DocumentNo = NullCheckString(dr.Item("DocumentNo"))
        Catch ex As Exception

        End Try
        Try
            PVT_PanStatus = NullCheckString(dr.Item("PanStatus"))
        Catch ex As Exception

        End Try
        Try
            PVT_AadharNo = NullCheckString(dr.Item("AadharNo"))
        Catch ex As Exception

        End Try
        Try
            PVT_NoDed = NullCheckString(dr.Item("NoDed"))
        Catch ex As Exception

        End Try
        Try
            PVT_TAXATION_115BAC = NullCheckString(dr.Item("TAXATION_115BAC"))
        Catch ex As Exception

        End Try
        Try
            ' The status field is read from the "PartyStatus" column, not from a column named
            ' after the property.
            PVT_PARTY_STATUS_DESC = NullCheckString(dr.Item("PartyStatus"))
        Catch ex As Exception

        End Try

    End Sub

End Class
