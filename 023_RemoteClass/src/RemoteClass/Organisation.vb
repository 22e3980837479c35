' Holds one organisation record of ten fields inside the Entity class and converts it between
' several forms: typed properties, lookup by name or by index, a DataBundle of strings, and an XML
' document or string. It can also be loaded back from a DataRow or a DataBundle. Every one of
' these reads or writes the same ten private fields, so they share one state, and exporting only
' makes sense after the fields are filled. The index order 0 to 9 used by Value and Field, the
' count from FieldCount, and the key and element names in the converters must all change together
' when a field is added.
Imports System.Text
Namespace RemoteClass
Public Class Entity

    ''' <summary>
    ''' The attribute lets runtime formatters serialize an instance; only Organisation carries it,
    ''' not the enclosing Entity.
    ''' </summary>
    <Serializable()> _
    Public Class Organisation

        Dim PVT_ID As Int32 = 0
        Dim PVT_Email As String = ""
        Dim PVT_Phone1 As String = ""
        Dim PVT_OrgAdd As String = ""
        Dim PVT_OrgName As String = ""
        Dim PVT_Pass1 As String = ""
        Dim PVT_UserName As String = ""
        ''' <summary>
        ''' Nothing assigned to a Decimal gives 0D, so an unset rate reads as zero.
        ''' </summary>
        Dim PVT_RateOfServicetax As Decimal = Nothing
        Dim PVT_IsApplicableServicetax As Integer = 0
        Dim PVT_ServiceTaxNo As String = ""

        ''' <summary>
        ''' Leaves every field at its default of 0 or "", ready to be filled by DataSetToEntity,
        ''' DataBundleToEntity or the properties.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' The parameters take IsApplicableServicetax before RateOfServicetax, the reverse of their
        ''' index order 7 and 8 in Value and Field, so positional callers must follow this
        ''' signature.
        ''' </summary>
        Public Sub New(ByVal PMT_ID As Int32, ByVal PMT_Email As String, ByVal PMT_Phone1 As String, ByVal PMT_OrgAdd As String, ByVal PMT_OrgName As String, ByVal PMT_Pass1 As String, ByVal PMT_UserName As String, ByVal PMT_IsApplicableServicetax As Integer, ByVal PMT_RateOfServicetax As Decimal, ByVal PMT_ServiceTaxNo As String)
            PVT_ID = PMT_ID
            PVT_Email = PMT_Email
            PVT_Phone1 = PMT_Phone1
            PVT_OrgAdd = PMT_OrgAdd
            PVT_OrgName = PMT_OrgName
            PVT_Pass1 = PMT_Pass1
            PVT_UserName = PMT_UserName
            PVT_RateOfServicetax = PMT_RateOfServicetax
            PVT_IsApplicableServicetax = PMT_IsApplicableServicetax
            PVT_ServiceTaxNo = PMT_ServiceTaxNo
        End Sub

        Public Property ID() As Int32
            Get
                Return PVT_ID
            End Get
            Set(ByVal Value As Int32)
                PVT_ID = Value
            End Set
        End Property
        Public Property Email() As String
            Get
                Return PVT_Email
            End Get
            Set(ByVal Value As String)
                PVT_Email = Value
            End Set
        End Property
        Public Property Phone1() As String
            Get
                Return PVT_Phone1
            End Get
            Set(ByVal Value As String)
                PVT_Phone1 = Value
            End Set
        End Property
        Public Property OrgAdd() As String
            Get
                Return PVT_OrgAdd
            End Get
            Set(ByVal Value As String)
                PVT_OrgAdd = Value
            End Set
        End Property
        Public Property OrgName() As String
            Get
                Return PVT_OrgName
            End Get
            Set(ByVal Value As String)
                PVT_OrgName = Value
            End Set
        End Property
        Public Property Pass1() As String
            Get
                Return PVT_Pass1
            End Get
            Set(ByVal Value As String)
                PVT_Pass1 = Value
            End Set
        End Property
        Public Property UserName() As String
            Get
                Return PVT_UserName
            End Get
            Set(ByVal Value As String)
                PVT_UserName = Value
            End Set
        End Property
        Public Property RateOfServicetax() As Decimal
            Get
                Return PVT_RateOfServicetax
            End Get
            Set(ByVal Value As Decimal)
                PVT_RateOfServicetax = Value
            End Set
        End Property
        Public Property IsApplicableServicetax() As Integer
            Get
                Return PVT_IsApplicableServicetax
            End Get
            Set(ByVal Value As Integer)
                PVT_IsApplicableServicetax = Value
            End Set
        End Property
        Public Property ServiceTaxNo() As String
            Get
                Return PVT_ServiceTaxNo
            End Get
            Set(ByVal Value As String)
                PVT_ServiceTaxNo = Value
            End Set
        End Property

        ''' <summary>
        ''' Matching is case-insensitive because the name is upper-cased first, so Value("email")
        ''' returns the Email field. An unknown name returns "" rather than throwing, which cannot
        ''' be told apart from an empty text field.
        ''' </summary>
        Public Function Value(ByVal FieldName As String) As Object
            Select Case FieldName.ToUpper
                Case "ID"
                    Return PVT_ID
                Case "EMAIL"
                    Return PVT_Email
                Case "PHONE1"
                    Return PVT_Phone1
                Case "ORGADD"
                    Return PVT_OrgAdd
                Case "ORGNAME"
                    Return PVT_OrgName
                Case "PASS1"
                    Return PVT_Pass1
                Case "USERNAME"
                    Return PVT_UserName
                Case "RATEOFSERVICETAX"
                    Return PVT_RateOfServicetax
                Case "ISAPPLICABLESERVICETAX"
                    Return PVT_IsApplicableServicetax
                Case "SERVICETAXNO"
                    Return PVT_ServiceTaxNo
            End Select
            Return ""
        End Function
        ''' <summary>
        ''' Uses the same 0 to 9 order as Field, so Value(7) is the rate that Field(7) names; any
        ''' other index returns "".
        ''' </summary>
        Public Function Value(ByVal FieldIndex As Integer) As Object
            Select Case FieldIndex
                Case 0
                    Return PVT_ID
                Case 1
                    Return PVT_Email
                Case 2
                    Return PVT_Phone1
                Case 3
                    Return PVT_OrgAdd
                Case 4
                    Return PVT_OrgName
                Case 5
                    Return PVT_Pass1
                Case 6
                    Return PVT_UserName
                Case 7
                    Return PVT_RateOfServicetax
                Case 8
                    Return PVT_IsApplicableServicetax
                Case 9
                    Return PVT_ServiceTaxNo
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' Gives the name for an index, spelled like the property names, so a caller can loop i
        ''' from 0 to FieldCount() - 1 and pair Field(i) with Value(i).
        ''' </summary>
        Public Function Field(ByVal FieldIndex As Integer) As String
            Select Case FieldIndex
                Case 0
                    Return "ID"
                Case 1
                    Return "Email"
                Case 2
                    Return "Phone1"
                Case 3
                    Return "OrgAdd"
                Case 4
                    Return "OrgName"
                Case 5
                    Return "Pass1"
                Case 6
                    Return "UserName"
                Case 7
                    Return "RateOfServicetax"
                Case 8
                    Return "IsApplicableServicetax"
                Case 9
                    Return "ServiceTaxNo"
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' The count is a fixed 10 and must match the cases in Field and Value.
        ''' </summary>
        Public Function FieldCount() As Integer
            Try
                'fieldcount
                Return 10
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' AddItem takes strings, so the ID, the rate and the flag are implicitly converted to
        ''' text; an ID of 7 is stored as "7". The keys match Field names and are the ones
        ''' DataBundleToEntity reads back.
        ''' </summary>
        Public Function ToDataBundle() As DataBundle
            Dim DB As DataBundle = Nothing
            DB = New DataBundle
            DB.AddItem("ID", PVT_ID)
            DB.AddItem("Email", PVT_Email)
            DB.AddItem("Phone1", PVT_Phone1)
            DB.AddItem("OrgAdd", PVT_OrgAdd)
            DB.AddItem("OrgName", PVT_OrgName)
            DB.AddItem("Pass1", PVT_Pass1)
            DB.AddItem("UserName", PVT_UserName)
            DB.AddItem("RateOfServicetax", PVT_RateOfServicetax)
            DB.AddItem("IsApplicableServicetax", PVT_IsApplicableServicetax)
            DB.AddItem("ServiceTaxNo", PVT_ServiceTaxNo)
            Return DB
        End Function

        ''' <summary>
        ''' Builds the same markup as ToXMLString and then parses it into a document. Text fields
        ''' pass through SecurityElement.Escape, which turns &lt;, &gt;, &amp;, quotes and
        ''' apostrophes into entities so they cannot break the markup.
        ''' </summary>
        Public Function ToXML() As System.Xml.XmlDocument
            Dim T As New StringBuilder
            Dim XMLDoc As New System.Xml.XmlDocument

            With T
                .Append("<Organisation>")
                .Append("<ID>")
                ' Numbers are appended directly; they are not escaped.
                .Append(PVT_ID)
                .Append("</ID>")
                .Append("<Email>")
                .Append(System.Security.SecurityElement.Escape(PVT_Email))
                .Append("</Email>")
                .Append("<Phone1>")
                .Append(System.Security.SecurityElement.Escape(PVT_Phone1))
                .Append("</Phone1>")
                .Append("<OrgAdd>")
                .Append(System.Security.SecurityElement.Escape(PVT_OrgAdd))
                .Append("</OrgAdd>")
                .Append("<OrgName>")
                .Append(System.Security.SecurityElement.Escape(PVT_OrgName))
                .Append("</OrgName>")
                .Append("<Pass1>")
                .Append(System.Security.SecurityElement.Escape(PVT_Pass1))
                .Append("</Pass1>")
                .Append("<UserName>")
                .Append(System.Security.SecurityElement.Escape(PVT_UserName))
                .Append("</UserName>")
                .Append("<RateOfServicetax>")
                ' StringBuilder formats the Decimal with the current culture, so the decimal
                ' separator in the element text depends on the machine's settings.
                .Append(PVT_RateOfServicetax)
                .Append("</RateOfServicetax>")
                .Append("<IsApplicableServicetax>")
                .Append(PVT_IsApplicableServicetax)
                .Append("</IsApplicableServicetax>")
                .Append("<ServiceTaxNo>")
                .Append(System.Security.SecurityElement.Escape(PVT_ServiceTaxNo))
                .Append("</ServiceTaxNo>")
                .Append("</Organisation>")
            End With
            ' LoadXml throws if the built text is not well-formed XML, and the Catch only
            ' rethrows, so the caller sees the original exception.
            Try
                XMLDoc.LoadXml(T.ToString)
            Catch ex As Exception
                Throw
            End Try

            Return XMLDoc
        End Function

        ''' <summary>
        ''' Produces the same text as ToXML without parsing it, so the two builders must be edited
        ''' in step.
        ''' </summary>
        Public Function ToXMLString() As String
            Dim T As New StringBuilder

            With T
                .Append("<Organisation>")
                .Append("<ID>")
                .Append(PVT_ID)
                .Append("</ID>")
                .Append("<Email>")
                .Append(System.Security.SecurityElement.Escape(PVT_Email))
                .Append("</Email>")
                .Append("<Phone1>")
                .Append(System.Security.SecurityElement.Escape(PVT_Phone1))
                .Append("</Phone1>")
                .Append("<OrgAdd>")
                .Append(System.Security.SecurityElement.Escape(PVT_OrgAdd))
                .Append("</OrgAdd>")
                .Append("<OrgName>")
                .Append(System.Security.SecurityElement.Escape(PVT_OrgName))
                .Append("</OrgName>")
                .Append("<Pass1>")
                .Append(System.Security.SecurityElement.Escape(PVT_Pass1))
                .Append("</Pass1>")
                .Append("<UserName>")
                .Append(System.Security.SecurityElement.Escape(PVT_UserName))
                .Append("</UserName>")
                .Append("<RateOfServicetax>")
                .Append(PVT_RateOfServicetax)
                .Append("</RateOfServicetax>")
                .Append("<IsApplicableServicetax>")
                .Append(PVT_IsApplicableServicetax)
                .Append("</IsApplicableServicetax>")
                .Append("<ServiceTaxNo>")
                .Append(System.Security.SecurityElement.Escape(PVT_ServiceTaxNo))
                .Append("</ServiceTaxNo>")
                .Append("</Organisation>")
            End With

            Return T.ToString
        End Function

        ''' <summary>
        ''' Each column is read in its own Try, so a missing column or a failed conversion leaves
        ''' only that field unchanged and the rest are still loaded. Prefixing "" with &amp; turns a
        ''' DBNull cell into "".
        ''' </summary>
        Public Sub DataSetToEntity(ByVal dr As DataRow)
            Try
                ' Val reads the leading number of the text and returns a Double that is narrowed
                ' to Int32, so "42" gives 42 and an empty or null cell gives 0.
                PVT_ID = Val("" & dr("ID"))
            Catch ex As Exception
            End Try
            Try
                PVT_Email = "" & dr("Email")
            Catch ex As Exception
            End Try
            Try
                PVT_Phone1 = "" & dr("Phone1")
            Catch ex As Exception
            End Try
            Try
                PVT_OrgAdd = "" & dr("OrgAdd")
            Catch ex As Exception
            End Try
            Try
                PVT_OrgName = "" & dr("OrgName")
            Catch ex As Exception
            End Try
            Try
                PVT_Pass1 = "" & dr("Pass1")
            Catch ex As Exception
            End Try
            Try
                PVT_UserName = "" & dr("UserName")
            Catch ex As Exception
            End Try
            Try
                ' The text is implicitly converted to Decimal; "" from a null cell cannot convert,
                ' so the Catch keeps the earlier rate.
                PVT_RateOfServicetax = "" & dr("RateOfServicetax")
            Catch ex As Exception
            End Try
            Try
                ' Same implicit conversion, to Integer; a null cell leaves the earlier flag in
                ' place.
                PVT_IsApplicableServicetax = "" & dr("IsApplicableServicetax")
            Catch ex As Exception
            End Try
            Try
                PVT_ServiceTaxNo = "" & dr("ServiceTaxNo")
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Reads back the keys written by ToDataBundle, so a bundle made by that method
        ''' round-trips: "7" becomes ID 7. There is no Try here. A missing key yields "" from
        ''' getValue, and converting "" into the ID, rate or flag throws, leaving the fields
        ''' assigned before it already changed.
        ''' </summary>
        Public Sub DataBundleToEntity(ByVal db As DataBundle)
            PVT_ID = db.getValue("ID")
            PVT_Email = db.getValue("Email")
            PVT_Phone1 = db.getValue("Phone1")
            PVT_OrgAdd = db.getValue("OrgAdd")
            PVT_OrgName = db.getValue("OrgName")
            PVT_Pass1 = db.getValue("Pass1")
            PVT_UserName = db.getValue("UserName")
            PVT_RateOfServicetax = db.getValue("RateOfServicetax")
            PVT_IsApplicableServicetax = db.getValue("IsApplicableServicetax")
            PVT_ServiceTaxNo = db.getValue("ServiceTaxNo")

        End Sub

    End Class

End Class
End Namespace
