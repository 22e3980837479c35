' Holds one party master record (name, address parts, a numeric state, tax and identity fields)
' and moves it between a DataRow, typed properties and two XML forms. DataSetToEntity fills the
' private fields from a row one column at a time. The properties and Value read the fields back,
' by member or by name, and ToXML and ToXMLForProcedure write them out as element-based or
' attribute-based XML. CurrObjVal, GetObjName and CurrObjOleDataType all switch on the base
' class's Pvt_Position, so three calls made at the same position give the value, column name and
' OLE DB type of one field. Positions 0 to 15 follow the constructor's parameter order from ID
' through CountryName.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System
Imports System.Xml
Imports System.Text

''' <summary>
''' Marked Serializable so the private fields below can go through .NET serialization; the base
''' class Entity_BaseClass must also be serializable for that to succeed.
''' </summary>
<Serializable()> _
Public Class Entity_mstParty
    Inherits Entity_BaseClass

#Region " Constructors "

    ''' <summary>
    ''' Passes 16 to the base constructor, the same number FieldCount returns and the number of
    ''' positions (0 to 15) the positional methods handle. All fields keep their declared defaults
    ''' of 0 or the empty string.
    ''' </summary>
    Public Sub New()
        MyBase.New(16)
    End Sub

    ''' <summary>
    ''' Copies each argument straight into its private field, with no checks or trimming. PMT_ID and
    ''' PMT_State are Int32 while every other argument is a String, so callers must not swap the
    ''' order of the string arguments, because the compiler cannot catch that.
    ''' </summary>
    Public Sub New(ByVal PMT_ID As Int32, ByVal PMT_PName As String, ByVal PMT_Block1 As String, ByVal PMT_Build2 As String, ByVal PMT_PostOffice3 As String, ByVal PMT_SubDivi4 As String, ByVal PMT_District As String, ByVal PMT_State As Int32, ByVal PMT_Pincode As String, ByVal PMT_Residency As String, ByVal PMT_PANNo As String, ByVal PMT_Status As String, ByVal PMT_TDSCertificate As String, ByVal PMT_PartyDisplayName As String, ByVal PMT_SurCessApply As String, ByVal PMT_CountryName As String, ByVal PMT_AadharNo As String)


        ' Uses the same base argument of 16 as the parameterless constructor, so both ways of
        ' building the entity start the base class in the same state.
        MyBase.New(16)
		
		
		PVT_ID=PMT_ID
		PVT_PName=PMT_PName
		PVT_Block1=PMT_Block1
		PVT_Build2=PMT_Build2
		PVT_PostOffice3=PMT_PostOffice3
		PVT_SubDivi4=PMT_SubDivi4
		PVT_District=PMT_District
		PVT_State=PMT_State
		PVT_Pincode=PMT_Pincode
		PVT_Residency=PMT_Residency
		PVT_PANNo=PMT_PANNo
		PVT_Status=PMT_Status
		PVT_TDSCertificate=PMT_TDSCertificate
		PVT_PartyDisplayName=PMT_PartyDisplayName
		PVT_SurCessApply=PMT_SurCessApply
		PVT_CountryName=PMT_CountryName
		PVT_AadharNo=PMT_AadharNo

	
    End Sub

#End Region

#Region " Variables "

    ''' <summary>
    ''' Declared defaults mean a new entity returns 0 or the empty string from every getter rather
    ''' than Nothing, until a setter assigns Nothing.
    ''' </summary>
    Private PVT_ID as Int32 =0 
    Private PVT_PName as String =""
    Private PVT_Block1 as String =""
    Private PVT_Build2 as String =""
    Private PVT_PostOffice3 as String =""
    Private PVT_SubDivi4 as String =""
    Private PVT_District as String =""
    ''' <summary>
    ''' State is kept as a number, unlike the other address parts. DataSetToEntity converts it with
    ''' Val, and both XML writers turn it into text.
    ''' </summary>
    Private PVT_State as Int32 =0 
    Private PVT_Pincode as String =""
    Private PVT_Residency as String =""
    Private PVT_PANNo as String =""
    Private PVT_Status as String =""
    Private PVT_TDSCertificate as String =""
    Private PVT_PartyDisplayName as String =""
    Private PVT_SurCessApply as String =""
    Private PVT_CountryName as String =""
    Private PVT_AadharNo as String =""
    
    
#End Region

#Region " Properties "
    ''' <summary>
    ''' The properties are plain pass-throughs with no validation, so any value, including Nothing
    ''' for the strings, is stored as given.
    ''' </summary>
    Property ID() As Int32
        Get
            Return PVT_ID
        End Get
        Set(ByVal Value As Int32)
            PVT_ID = Value
        End Set
    End Property
    Property PName() As String
        Get
            Return PVT_PName
        End Get
        Set(ByVal Value As String)
            PVT_PName = Value
        End Set
    End Property
    Property Block1() As String
        Get
            Return PVT_Block1
        End Get
        Set(ByVal Value As String)
            PVT_Block1 = Value
        End Set
    End Property
    Property Build2() As String
        Get
            Return PVT_Build2
        End Get
        Set(ByVal Value As String)
            PVT_Build2 = Value
        End Set
    End Property
    Property PostOffice3() As String
        Get
            Return PVT_PostOffice3
        End Get
        Set(ByVal Value As String)
            PVT_PostOffice3 = Value
        End Set
    End Property
    Property SubDivi4() As String
        Get
            Return PVT_SubDivi4
        End Get
        Set(ByVal Value As String)
            PVT_SubDivi4 = Value
        End Set
    End Property
    Property District() As String
        Get
            Return PVT_District
        End Get
        Set(ByVal Value As String)
            PVT_District = Value
        End Set
    End Property
    Property State() As Int32
        Get
            Return PVT_State
        End Get
        Set(ByVal Value As Int32)
            PVT_State = Value
        End Set
    End Property
    Property Pincode() As String
        Get
            Return PVT_Pincode
        End Get
        Set(ByVal Value As String)
            PVT_Pincode = Value
        End Set
    End Property
    Property Residency() As String
        Get
            Return PVT_Residency
        End Get
        Set(ByVal Value As String)
            PVT_Residency = Value
        End Set
    End Property
    Property PANNo() As String
        Get
            Return PVT_PANNo
        End Get
        Set(ByVal Value As String)
            PVT_PANNo = Value
        End Set
    End Property
    Property Status() As String
        Get
            Return PVT_Status
        End Get
        Set(ByVal Value As String)
            PVT_Status = Value
        End Set
    End Property
    Property TDSCertificate() As String
        Get
            Return PVT_TDSCertificate
        End Get
        Set(ByVal Value As String)
            PVT_TDSCertificate = Value
        End Set
    End Property

    Property PartyDisplayName() As String
        Get
            Return PVT_PartyDisplayName
        End Get
        Set(ByVal Value As String)
            PVT_PartyDisplayName = Value
        End Set
    End Property

    Property SurCessApply() As String
        Get
            Return PVT_SurCessApply
        End Get
        Set(ByVal Value As String)
            PVT_SurCessApply = Value
        End Set
    End Property
    Property CountryName() As String
        Get
            Return PVT_CountryName
        End Get
        Set(ByVal Value As String)
            PVT_CountryName = Value
        End Set
    End Property
    Property AadharNo() As String
        Get
            Return PVT_AadharNo
        End Get
        Set(ByVal Value As String)
            PVT_AadharNo = Value
        End Set
    End Property

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Looks a field up by its column name without regard to case. For example, Value("pname")
    ''' upper-cases to "PNAME" and returns PVT_PName. A Nothing FieldName fails on ToUpper before
    ''' any case is tried.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object

        Select Case FieldName.ToUpper
            Case "ID"
                Return PVT_ID
            Case "PNAME"
                Return PVT_PName
            Case "BLOCK1"
                Return PVT_Block1
            Case "BUILD2"
                Return PVT_Build2
            Case "POSTOFFICE3"
                Return PVT_PostOffice3
            Case "SUBDIVI4"
                Return PVT_SubDivi4
            Case "DISTRICT"
                Return PVT_District
            Case "STATE"
                Return PVT_State
            Case "PINCODE"
                Return PVT_Pincode
            Case "RESIDENCY"
                Return PVT_Residency
            Case "PANNO"
                Return PVT_PANNo
            Case "STATUS"
                Return PVT_Status
            Case "TDSCERTIFICATE"
                Return PVT_TDSCertificate
            Case "PARTYDISPLAYNAME"
                Return PVT_PartyDisplayName
            Case "SURCESSAPPLY"
                Return PVT_SurCessApply
            Case "COUNTRYNAME"
                Return PVT_CountryName
            Case "AADHARNO"
                Return PVT_AadharNo

            ' An unknown name returns the empty string instead of raising an error, so a misspelt
            ' name cannot be told apart from a string field that is empty.
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' Returns the field at the base class's current Pvt_Position, with position 0 as ID and
    ''' position 15 as CountryName. Any position outside 0 to 15 returns the empty string.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object

        Select Case Pvt_Position
            Case 0
                Return PVT_ID
            Case 1
                Return PVT_PName
            Case 2
                Return PVT_Block1
            Case 3
                Return PVT_Build2
            Case 4
                Return PVT_PostOffice3
            Case 5
                Return PVT_SubDivi4
            Case 6
                Return PVT_District
            Case 7
                Return PVT_State
            Case 8
                Return PVT_Pincode
            Case 9
                Return PVT_Residency
            Case 10
                Return PVT_PANNo
            Case 11
                Return PVT_Status
            Case 12
                Return PVT_TDSCertificate
            Case 13
                Return PVT_PartyDisplayName
            Case 14
                Return PVT_SurCessApply
            Case 15
                Return PVT_CountryName
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Gives the column name for the current Pvt_Position, using the same case spelling as the
    ''' property names. It must be kept in step with CurrObjVal and CurrObjOleDataType, which switch
    ''' on the same positions.
    ''' </summary>
    Public Overrides Function GetObjName() As Object

        Select Case Pvt_Position
            Case 0
                Return "ID"
            Case 1
                Return "PName"
            Case 2
                Return "Block1"
            Case 3
                Return "Build2"
            Case 4
                Return "PostOffice3"
            Case 5
                Return "SubDivi4"
            Case 6
                Return "District"
            Case 7
                Return "State"
            Case 8
                Return "Pincode"
            Case 9
                Return "Residency"
            Case 10
                Return "PANNo"
            Case 11
                Return "Status"
            Case 12
                Return "TDSCertificate"
            Case 13
                Return "PartyDisplayName"
            Case 14
                Return "SurCessApply"
            Case 15
                Return "CountryName"
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Maps the current position to the OLE DB parameter type that goes with the value CurrObjVal
    ''' returns at that position.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDbType

        Select Case Pvt_Position
            Case 0
                ' The two Int32 fields, ID at position 0 and State at position 7, are declared as
                ' Decimal here. Every string field is declared as VarChar.
                Return OleDbType.Decimal
            Case 1
                Return OleDbType.VarChar
            Case 2
                Return OleDbType.VarChar
            Case 3
                Return OleDbType.VarChar
            Case 4
                Return OleDbType.VarChar
            Case 5
                Return OleDbType.VarChar
            Case 6
                Return OleDbType.VarChar
            Case 7
                Return OleDbType.Decimal
            Case 8
                Return OleDbType.VarChar
            Case 9
                Return OleDbType.VarChar
            Case 10
                Return OleDbType.VarChar
            Case 11
                Return OleDbType.VarChar
            Case 12
                Return OleDbType.VarChar
            Case 13
                Return OleDbType.VarChar
            Case 14
                Return OleDbType.VarChar
            Case 15
                Return OleDbType.VarChar
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Returns the constant 16, the count of positions the positional methods cover.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 16

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds the record as a text string with one child element per field under a mstParty root,
    ''' then parses that string into a new XmlDocument. Each value goes through AssignXmlSpChar
    ''' before it is placed between its tags.
    ''' </summary>
    Public Function ToXML() As XmlDocument
        Dim BufferString As New Text.StringBuilder
        Dim objXmlDocument As New XmlDocument
        ' The declaration names utf-8. Because LoadXml parses from a .NET string rather than from
        ' bytes, this encoding name does not change how the characters are read.
        BufferString.Append("<?xml version='1.0' encoding='utf-8'?>")
        BufferString.Append("<mstParty>")
        BufferString.Append("<ID>" & AssignXmlSpChar(PVT_ID) & "</ID>")
        BufferString.Append("<PName>" & AssignXmlSpChar(PVT_PName) & "</PName>")
        BufferString.Append("<Block1>" & AssignXmlSpChar(PVT_Block1) & "</Block1>")
        BufferString.Append("<Build2>" & AssignXmlSpChar(PVT_Build2) & "</Build2>")
        BufferString.Append("<PostOffice3>" & AssignXmlSpChar(PVT_PostOffice3) & "</PostOffice3>")
        BufferString.Append("<SubDivi4>" & AssignXmlSpChar(PVT_SubDivi4) & "</SubDivi4>")
        BufferString.Append("<District>" & AssignXmlSpChar(PVT_District) & "</District>")
        BufferString.Append("<State>" & AssignXmlSpChar(PVT_State) & "</State>")
        BufferString.Append("<Pincode>" & AssignXmlSpChar(PVT_Pincode) & "</Pincode>")
        BufferString.Append("<Residency>" & AssignXmlSpChar(PVT_Residency) & "</Residency>")
        BufferString.Append("<PANNo>" & AssignXmlSpChar(PVT_PANNo) & "</PANNo>")
        BufferString.Append("<Status>" & AssignXmlSpChar(PVT_Status) & "</Status>")
        BufferString.Append("<TDSCertificate>" & AssignXmlSpChar(PVT_TDSCertificate) & "</TDSCertificate>")
        BufferString.Append("<PartyDisplayName>" & AssignXmlSpChar(PVT_PartyDisplayName) & "</PartyDisplayName>")
        BufferString.Append("<SurCessApply>" & AssignXmlSpChar(PVT_SurCessApply) & "</SurCessApply>")
        BufferString.Append("<CountryName>" & AssignXmlSpChar(PVT_CountryName) & "</CountryName>")
        BufferString.Append("</mstParty>")
        ' If the built text does not parse, the exception is swallowed and the caller gets back
        ' the new, unloaded document, which has no DocumentElement.
        Try
            objXmlDocument.LoadXml(BufferString.ToString)
        Catch ex As Exception

        End Try
        ' Callers should check DocumentElement for Nothing before reading child nodes, because a
        ' failed parse returns a document with no root.
        Return objXmlDocument
    End Function

    ''' <summary>
    ''' Builds a single self-closing mstParty element with each field as a quoted attribute. It
    ''' returns the StringBuilder itself, without parsing it, so any problem in the markup shows up
    ''' only wherever the text is later used.
    ''' </summary>
    Public Function ToXMLForProcedure() As Text.StringBuilder
        Dim BufferString As New Text.StringBuilder
        ' Every attribute value is wrapped in Chr(34), the double-quote character. For example, a
        ' PName of Ravi becomes PName = "Ravi".
        BufferString.Append("<mstParty ")
        ' ToString is called on each field before escaping, so the string fields must not be
        ' Nothing when this method runs.
        BufferString.Append(" ID = " & Chr(34) & AssignXmlSpChar(Me.PVT_ID.ToString) & Chr(34) & "")
        BufferString.Append(" PName = " & Chr(34) & AssignXmlSpChar(Me.PVT_PName.ToString) & Chr(34) & "")
        BufferString.Append(" Block1 = " & Chr(34) & AssignXmlSpChar(Me.PVT_Block1.ToString) & Chr(34) & "")
        BufferString.Append(" Build2 = " & Chr(34) & AssignXmlSpChar(Me.PVT_Build2.ToString) & Chr(34) & "")
        BufferString.Append(" PostOffice3 = " & Chr(34) & AssignXmlSpChar(Me.PVT_PostOffice3.ToString) & Chr(34) & "")
        BufferString.Append(" SubDivi4 = " & Chr(34) & AssignXmlSpChar(Me.PVT_SubDivi4.ToString) & Chr(34) & "")
        BufferString.Append(" District = " & Chr(34) & AssignXmlSpChar(Me.PVT_District.ToString) & Chr(34) & "")
        BufferString.Append(" State = " & Chr(34) & AssignXmlSpChar(Me.PVT_State.ToString) & Chr(34) & "")
        BufferString.Append(" Pincode = " & Chr(34) & AssignXmlSpChar(Me.PVT_Pincode.ToString) & Chr(34) & "")
        BufferString.Append(" Residency = " & Chr(34) & AssignXmlSpChar(Me.PVT_Residency.ToString) & Chr(34) & "")
        BufferString.Append(" PANNo = " & Chr(34) & AssignXmlSpChar(Me.PVT_PANNo.ToString) & Chr(34) & "")
        BufferString.Append(" Status = " & Chr(34) & AssignXmlSpChar(Me.PVT_Status.ToString) & Chr(34) & "")
        BufferString.Append(" TDSCertificate = " & Chr(34) & AssignXmlSpChar(Me.PVT_TDSCertificate.ToString) & Chr(34) & "")
        BufferString.Append(" PartyDisplayName = " & Chr(34) & AssignXmlSpChar(Me.PVT_PartyDisplayName.ToString) & Chr(34) & "")
        BufferString.Append(" SurCessApply = " & Chr(34) & AssignXmlSpChar(Me.PVT_SurCessApply.ToString) & Chr(34) & "")
        BufferString.Append(" CountryName = " & Chr(34) & AssignXmlSpChar(Me.PVT_CountryName.ToString) & Chr(34) & "")
        ' Closes the element with "/>" and no child content, so every field lives only in the
        ' attributes above.
        BufferString.Append("/>")
        Try
            Return BufferString
        Catch ex As Exception
            Return BufferString
        End Try
    End Function

    ''' <summary>
    ''' Fills the fields from a DataRow by column name. Each column is read in its own Try block, so
    ''' a missing column or a failed conversion leaves only that one field at its previous value and
    ''' the rest still load. AadharNo is not read here, so it keeps whatever value it held before
    ''' the call.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)

        ' Errors are dropped without a trace, so nothing tells the caller which columns were
        ' skipped. To find a failing column, compare the fields with the row after the call.
        Try
            ' The result of NullCheckString goes through Val, which reads leading numeric text and
            ' gives a Double. That Double is then narrowed to Int32 with rounding. For example,
            ' "12abc" gives 12, "7.5" rounds to 8, and a value too large for Int32 throws and is
            ' caught, leaving the old ID in place.
            PVT_ID = Val(NullCheckString(dr.Item("ID")))
        Catch ex As Exception

        End Try
        Try
            PVT_PName = NullCheckString(dr.Item("PName"))
        Catch ex As Exception

        End Try
        Try
            PVT_Block1 = NullCheckString(dr.Item("Block1"))
        Catch ex As Exception

        End Try
        Try
            PVT_Build2 = NullCheckString(dr.Item("Build2"))
        Catch ex As Exception

        End Try
        Try
            PVT_PostOffice3 = NullCheckString(dr.Item("PostOffice3"))
        Catch ex As Exception

        End Try
        Try
            PVT_SubDivi4 = NullCheckString(dr.Item("SubDivi4"))
        Catch ex As Exception

        End Try
        Try
            PVT_District = NullCheckString(dr.Item("District"))
        Catch ex As Exception

        End Try
        Try
            ' State is converted the same way as ID, so text that does not start with a number
            ' gives 0 from Val.
            PVT_State = Val(NullCheckString(dr.Item("State")))
        Catch ex As Exception

        End Try
        Try
            PVT_Pincode = NullCheckString(dr.Item("Pincode"))
        Catch ex As Exception

        End Try
        Try
            PVT_Residency = NullCheckString(dr.Item("Residency"))
        Catch ex As Exception

        End Try
        Try
            PVT_PANNo = NullCheckString(dr.Item("PANNo"))
        Catch ex As Exception

        End Try
        Try
            PVT_Status = NullCheckString(dr.Item("Status"))
        Catch ex As Exception

        End Try
        Try
            PVT_TDSCertificate = NullCheckString(dr.Item("TDSCertificate"))
        Catch ex As Exception

        End Try
        Try
            PVT_PartyDisplayName = NullCheckString(dr.Item("PartyDisplayName"))
        Catch ex As Exception

        End Try
        Try
            PVT_SurCessApply = NullCheckString(dr.Item("SurCessApply"))
        Catch ex As Exception

        End Try
        Try
            ' CountryName is the last column this method reads, matching position 15, the last
            ' position in the positional methods.
            PVT_CountryName = NullCheckString(dr.Item("CountryName"))
        Catch ex As Exception

        End Try
    End Sub


    #End Region

End Class
