''' <summary>
''' Holds process-wide values as Shared properties, each a plain get and set over its own private
''' Shared field, with no checks, conversion or events. Because everything is Shared, a value set by
''' one form is read unchanged by any other code until it is overwritten. Every field starts at its
''' type default (0, False or Nothing) until something assigns it, and the class supplies no other
''' defaults. No property reads or updates another, so they can be set in any order.
''' </summary>
Public Class Global_Class

    ''' <summary>
    ''' Kept as Double, so fractional amounts are stored as given; nothing here rounds them.
    ''' </summary>
    Private Shared PVT_Glb_TaxableIncome As Double
    Public Shared Property Glb_TaxableIncome() As Double
        Get
            Return PVT_Glb_TaxableIncome
        End Get
        Set(ByVal value As Double)
            PVT_Glb_TaxableIncome = value
        End Set
    End Property
    ''' <summary>
    ''' Stays False until some caller assigns it.
    ''' </summary>
    Private Shared PVT_Glb_IsMyISAM As Boolean
    Public Shared Property Glb_IsMyISAM() As Boolean
        Get
            Return PVT_Glb_IsMyISAM
        End Get
        Set(ByVal value As Boolean)
            PVT_Glb_IsMyISAM = value
        End Set
    End Property
    ''' <summary>
    ''' Server and port are separate strings, and nothing here joins, checks or trims them.
    ''' </summary>
    Private Shared PVT_Global_ServerName As String
    Public Shared Property Global_ServerName() As String
        Get
            Return PVT_Global_ServerName
        End Get
        Set(ByVal value As String)
            PVT_Global_ServerName = value
        End Set
    End Property
    ''' <summary>
    ''' The port is held as text, not a number, so no parsing or range check happens on set or get.
    ''' </summary>
    Private Shared PVT_Global_PortNo As String
    Public Shared Property Global_PortNo() As String
        Get
            Return PVT_Global_PortNo
        End Get
        Set(ByVal value As String)
            PVT_Global_PortNo = value
        End Set
    End Property
    Private Shared PVT_Global_AssesseeName As String
    Public Shared Property Global_AssesseeName() As String
        Get
            Return PVT_Global_AssesseeName
        End Get
        Set(ByVal value As String)
            PVT_Global_AssesseeName = value
        End Set
    End Property
    ''' <summary>
    ''' Held as Double rather than an integer type; reads give 0 until assigned.
    ''' </summary>
    Private Shared PVT_Global_Assessee_ID As Double
    Public Shared Property Global_Assessee_ID() As Double
        Get
            Return PVT_Global_Assessee_ID
        End Get
        Set(ByVal value As Double)
            PVT_Global_Assessee_ID = value
        End Set
    End Property
    ''' <summary>
    ''' Integer field, so an unset year reads as 0, not Nothing.
    ''' </summary>
    Private Shared PVT_Global_FYear As Integer
    Public Shared Property Global_FYear() As Integer
        Get
            Return PVT_Global_FYear
        End Get
        Set(ByVal value As Integer)
            PVT_Global_FYear = value
        End Set
    End Property
    ''' <summary>
    ''' A bare Integer with no allowed values enforced here.
    ''' </summary>
    Private Shared PVT_ConnectionType As Integer
    Public Shared Property ConnectionType() As Integer
        Get
            Return PVT_ConnectionType
        End Get
        Set(ByVal value As Integer)
            PVT_ConnectionType = value
        End Set
    End Property
    ''' <summary>
    ''' Citizen, gender and date of birth are raw strings; none is parsed or validated, so a date of
    ''' birth in any format is stored exactly as given.
    ''' </summary>
    Private Shared PVT_Global_Assessee_Citizen As String
    Public Shared Property Global_Assessee_Citizen() As String
        Get
            Return PVT_Global_Assessee_Citizen
        End Get
        Set(ByVal value As String)
            PVT_Global_Assessee_Citizen = value
        End Set
    End Property
    Private Shared PVT_Global_Assessee_Gender As String
    Public Shared Property Global_Assessee_Gender() As String
        Get
            Return PVT_Global_Assessee_Gender
        End Get
        Set(ByVal value As String)
            PVT_Global_Assessee_Gender = value
        End Set
    End Property

    Private Shared PVT_Global_Assessee_DOB As String
    Public Shared Property Global_Assessee_DOB() As String
        Get
            ' Qualifying the field with the class name reaches the same Shared field as the
            ' unqualified form used elsewhere.
            Return Global_Class.PVT_Global_Assessee_DOB
        End Get
        Set(ByVal value As String)
            Global_Class.PVT_Global_Assessee_DOB = value
        End Set
    End Property

    ''' <summary>
    ''' Name used as spelled; Nothing until assigned.
    ''' </summary>
    Private Shared PVT_DatbaseName As String
    Public Shared Property DatbaseName() As String
        Get
            Return Global_Class.PVT_DatbaseName
        End Get
        Set(ByVal value As String)
            Global_Class.PVT_DatbaseName = value
        End Set
    End Property
    Private Shared PVT_Global_OpenAs As String
    Public Shared Property Global_OpenAs() As String
        Get
            Return PVT_Global_OpenAs
        End Get
        Set(ByVal value As String)
            PVT_Global_OpenAs = value
        End Set
    End Property
    Private Shared PVT_Global_Assessee_Type As String
    Public Shared Property Global_Assessee_Type() As String
        Get
            Return PVT_Global_Assessee_Type
        End Get
        Set(ByVal value As String)
            PVT_Global_Assessee_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Stored verbatim with no list of permitted values.
    ''' </summary>
    Private Shared PVT_Global_RegimeStatus As String
    Public Shared Property Global_RegimeStatus() As String
        Get
            Return PVT_Global_RegimeStatus
        End Get
        Set(ByVal value As String)
            PVT_Global_RegimeStatus = value
        End Set
    End Property

End Class
