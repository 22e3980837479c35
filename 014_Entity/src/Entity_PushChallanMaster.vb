''' <summary>
''' Holds one challan record as plain settable data: identifying values (ID, Tan, Fyear, BSRCode,
''' ChallanNo, ChallanDate, Section, Form, Quarter, DocumentNo), a breakdown of Decimal amounts, and
''' an IsModified text value. An instance is filled in one of two ways: through the parameterless
''' constructor followed by property sets, or through the 21-argument constructor in one step. No
''' member reads another, so nothing in the class ties the fields to each other. The class is marked
''' Serializable, so runtime serialization copies all of its private fields.
''' </summary>
<Serializable()>
Public Class Entity_PushChallanMaster

#Region "Variables"
    ''' <summary>
    ''' A new instance from the parameterless constructor reports 0 here until ID is set.
    ''' </summary>
    Private PVT_ID As Integer = 0
    Private PVT_Tan As String = ""
    Private PVT_Fyear As Integer = 0
    Private PVT_BSRCode As String = ""
    ''' <summary>
    ''' ChallanDate is held as an Integer, not a Date, so how a date is encoded in it is left to the
    ''' code that sets and reads it.
    ''' </summary>
    Private PVT_ChallanDate As Integer = 0
    Private PVT_ChallanNo As String = ""
    Private PVT_Section As String = ""

    ''' <summary>
    ''' The amount fields are independent Decimals. TotalChallanAmt is not computed from Interest,
    ''' LateFee, TDS, Surcharge, Cess or Others, so callers must keep any total consistent with its
    ''' parts themselves.
    ''' </summary>
    Private PVT_TotalChallanAmt As Decimal = 0
    Private PVT_Interest As Decimal = 0
    Private PVT_LateFee As Decimal = 0
    Private PVT_TDS As Decimal = 0
    Private PVT_Surcharge As Decimal = 0
    Private PVT_Cess As Decimal = 0
    Private PVT_Others As Decimal = 0
    Private PVT_Excess_Deposit As Decimal = 0
    Private PVT_Previous_Excess As Decimal = 0
    ''' <summary>
    ''' Likewise, this value is only stored and is never derived from TotalChallanAmt,
    ''' Excess_Deposit or Previous_Excess.
    ''' </summary>
    Private PVT_TotalChallanAmt_IncludingExcess As Decimal = 0
    ''' <summary>
    ''' The integer 0 is converted to text here, so Form, Quarter and DocumentNo start as "0" rather
    ''' than "". Tan, BSRCode, ChallanNo and Section start as "".
    ''' </summary>
    Private PVT_Form As String = 0
    Private PVT_Quarter As String = 0
    Private PVT_DocumentNo As String = 0

    ''' <summary>
    ''' IsModified is free text with no fixed set of values, and nothing in this class changes it
    ''' when other properties are set.
    ''' </summary>
    Private PVT_IsModified As String = ""

#End Region
#Region "Constructor"
    ''' <summary>
    ''' Leaves every field at its initializer value; callers then assign what they need through the
    ''' properties.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies each argument straight into its field with no checks, so Nothing strings, negative
    ''' amounts and repeated IDs are all kept as given. Argument order matters: the ten Decimal
    ''' amounts sit next to each other, so a swapped pair still compiles and stores the values in
    ''' the wrong fields.
    ''' </summary>
    Public Sub New(ByVal PMT_ID As Integer, ByVal PMT_Tan As String, ByVal PMT_Fyear As Integer, ByVal PMT_BSRCode As String, ByVal PMT_ChallanDate As Integer, ByVal PMT_ChallanNo As String, ByVal PMT_Section As String, ByVal PMT_TotalChallanAmt As Decimal, ByVal PMT_Interest As Decimal, ByVal PMT_LateFee As Decimal, ByVal PMT_TDS As Decimal, ByVal PMT_Surcharge As Decimal, ByVal PMT_Cess As Decimal, ByVal PMT_Others As Decimal, ByVal PMT_Excess_Deposit As Decimal, ByVal PMT_Previous_Excess As Decimal, ByVal PMT_TotalChallanAmt_IncludingExcess As Decimal, ByVal PMT_Form As String, ByVal PMT_Quarter As String, ByVal PMT_DocumentNo As String, ByVal PMT_IsModified As String)
        PVT_ID = PMT_ID
        PVT_Tan = PMT_Tan
        PVT_Fyear = PMT_Fyear
        PVT_BSRCode = PMT_BSRCode
        PVT_ChallanDate = PMT_ChallanDate
        PVT_ChallanNo = PMT_ChallanNo
        PVT_Section = PMT_Section
        PVT_TotalChallanAmt = PMT_TotalChallanAmt
        PVT_Interest = PMT_Interest
        PVT_LateFee = PMT_LateFee
        PVT_TDS = PMT_TDS
        PVT_Surcharge = PMT_Surcharge
        PVT_Cess = PMT_Cess
        PVT_Others = PMT_Others
        PVT_Excess_Deposit = PMT_Excess_Deposit
        PVT_Previous_Excess = PMT_Previous_Excess
        PVT_TotalChallanAmt_IncludingExcess = PMT_TotalChallanAmt_IncludingExcess
        PVT_Form = PMT_Form
        PVT_Quarter = PMT_Quarter
        PVT_DocumentNo = PMT_DocumentNo
        PVT_IsModified = PMT_IsModified
    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' The properties below are plain get/set pairs over the fields above, with no validation and
    ''' no change tracking; setting one does not update IsModified.
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return PVT_ID
        End Get
        Set(ByVal Value As Integer)
            PVT_ID = Value
        End Set
    End Property

    Public Property BSRCode() As String
        Get
            Return PVT_BSRCode
        End Get
        Set(ByVal Value As String)
            PVT_BSRCode = Value
        End Set
    End Property

    Public Property ChallanDate() As Integer
        Get
            Return PVT_ChallanDate
        End Get
        Set(ByVal Value As Integer)
            PVT_ChallanDate = Value
        End Set
    End Property

    Public Property ChallanNo() As String
        Get
            Return PVT_ChallanNo
        End Get
        Set(ByVal Value As String)
            PVT_ChallanNo = Value
        End Set
    End Property


    Public Property Section() As String
        Get
            Return PVT_Section
        End Get
        Set(ByVal Value As String)
            PVT_Section = Value
        End Set
    End Property

    Public Property TotalChallanAmt() As Decimal
        Get
            Return PVT_TotalChallanAmt
        End Get
        Set(ByVal Value As Decimal)
            PVT_TotalChallanAmt = Value
        End Set
    End Property
    Public Property Interest() As Decimal
        Get
            Return PVT_Interest
        End Get
        Set(ByVal Value As Decimal)
            PVT_Interest = Value
        End Set
    End Property

    Public Property Tan() As String
        Get
            Return PVT_Tan
        End Get
        Set(ByVal Value As String)
            PVT_Tan = Value
        End Set
    End Property

    Public Property Fyear() As Integer
        Get
            Return PVT_Fyear
        End Get
        Set(ByVal Value As Integer)
            PVT_Fyear = Value
        End Set
    End Property

    Public Property LateFee() As Decimal
        Get
            Return PVT_LateFee
        End Get
        Set(ByVal Value As Decimal)
            PVT_LateFee = Value
        End Set
    End Property

    Public Property TDS() As Decimal
        Get
            Return PVT_TDS
        End Get
        Set(ByVal Value As Decimal)
            PVT_TDS = Value
        End Set
    End Property

    Public Property Cess() As Decimal
        Get
            Return PVT_Cess
        End Get
        Set(ByVal Value As Decimal)
            PVT_Cess = Value
        End Set
    End Property

    Public Property Surcharge() As Decimal
        Get
            Return PVT_Surcharge
        End Get
        Set(ByVal Value As Decimal)
            PVT_Surcharge = Value
        End Set
    End Property

    Public Property Others() As Decimal
        Get
            Return PVT_Others
        End Get
        Set(ByVal Value As Decimal)
            PVT_Others = Value
        End Set
    End Property

    Public Property Excess_Deposit() As Decimal
        Get
            Return PVT_Excess_Deposit
        End Get
        Set(ByVal Value As Decimal)
            PVT_Excess_Deposit = Value
        End Set
    End Property


    Public Property Previous_Excess() As Decimal
        Get
            Return PVT_Previous_Excess
        End Get
        Set(ByVal Value As Decimal)
            PVT_Previous_Excess = Value
        End Set
    End Property

    Public Property TotalChallanAmt_IncludingExcess() As Decimal
        Get
            Return PVT_TotalChallanAmt_IncludingExcess
        End Get
        Set(ByVal Value As Decimal)
            PVT_TotalChallanAmt_IncludingExcess = Value
        End Set
    End Property


    Public Property Form() As String
        Get
            Return PVT_Form
        End Get
        Set(ByVal Value As String)
            PVT_Form = Value
        End Set
    End Property

    Public Property Quarter() As String
        Get
            Return PVT_Quarter
        End Get
        Set(ByVal Value As String)
            PVT_Quarter = Value
        End Set
    End Property


    Public Property DocumentNo() As String
        Get
            Return PVT_DocumentNo
        End Get
        Set(ByVal Value As String)
            PVT_DocumentNo = Value
        End Set
    End Property

    Public Property IsModified() As String
        Get
            Return PVT_IsModified
        End Get
        Set(ByVal Value As String)
            PVT_IsModified = Value
        End Set
    End Property

#End Region

End Class
