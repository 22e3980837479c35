''' <summary>
''' Carries one deductee payment row as plain settable data. It holds identifying values (ID,
''' DeducteeCode, DeducteeName, PAN, VendorID, DocumentNo, CertificateNo), the Section, Tan and
''' Fyear, the PaymentAmount and PaymentDate, and the Rate, TDS, Surcharge, Cess and
''' TotalDeductedAmt, along with the Reason, the three Sec194 values and IsModified. It is filled
''' either property by property after the empty constructor or all at once through the 22-argument
''' constructor. No member derives one field from another. The class is marked Serializable, so
''' runtime serialization copies its private fields.
''' </summary>
<Serializable()>
Public Class GST_PushPartyMaster
#Region "Variables"
    ''' <summary>
    ''' ID starts at 0, and every text field except the three Sec194 values starts as "", so those
    ''' fields are not Nothing unless a caller assigns Nothing.
    ''' </summary>
    Private PVT_ID As Integer = 0
    Private PVT_DeducteeCode As String = ""

    Private PVT_DeducteeName As String = ""
    Private PVT_Section As String = ""
    Private PVT_PAN As String = ""
    Private PVT_DocumentNo As String = ""
    Private PVT_Reason As String = ""
    Private PVT_CertificateNo As String = ""
    Private PVT_Tan As String = ""
    ''' <summary>
    ''' Fyear and PaymentDate are Integers, not dates, so their encoding is left to the code that
    ''' fills this object.
    ''' </summary>
    Private PVT_Fyear As Integer = 0
    ''' <summary>
    ''' The amounts are Decimal, so they keep exact decimal digits. TotalDeductedAmt is still stored
    ''' as given and is not computed from TDS, Surcharge and Cess here.
    ''' </summary>
    Private PVT_PaymentAmount As Decimal = 0
    Private PVT_PaymentDate As Integer = 0
    ''' <summary>
    ''' Rate is stored apart from TDS, and nothing here multiplies it by PaymentAmount. A Rate of 2
    ''' with a PaymentAmount of 1000 therefore does not by itself set TDS to 20.
    ''' </summary>
    Private PVT_Rate As Decimal = 0
    Private PVT_TDS As Decimal = 0
    Private PVT_Surcharge As Decimal = 0
    Private PVT_Cess As Decimal = 0
    Private PVT_TotalDeductedAmt As Decimal = 0
    ''' <summary>
    ''' These three values are strings that default to "0" rather than "", so an untouched instance
    ''' reports "0" for each. Any other value is kept exactly as the caller assigns it, since
    ''' nothing here checks it.
    ''' </summary>
    Private PVT_Sec194C As String = "0"
    Private PVT_Sec194I As String = "0"
    Private PVT_Sec194J As String = "0"
    ''' <summary>
    ''' IsModified is free text and is not updated when any other property changes.
    ''' </summary>
    Private PVT_IsModified As String = ""
    Private PVT_VendorID As String = ""

#End Region
#Region "Constructor"
    ''' <summary>
    ''' Leaves every field at its initializer value.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns each of the 22 arguments to its field with no validation, trimming or case change.
    ''' The eight String parameters from DeducteeCode to Tan sit side by side, so a swapped pair
    ''' compiles silently and stores the values in the wrong fields.
    ''' </summary>
    Public Sub New(ByVal PMT_ID As Integer, ByVal PMT_DeducteeCode As String, ByVal PMT_DeducteeName As String, ByVal PMT_Section As String, ByVal PMT_PAN As String, ByVal PMT_DocumentNo As String, ByVal PMT_Reason As String, ByVal PMT_CertificateNo As String, ByVal PMT_Tan As String, ByVal PMT_Fyear As Integer, ByVal PMT_PaymentAmount As Decimal, ByVal PMT_PaymentDate As Integer, ByVal PMT_Rate As Decimal, ByVal PMT_TDS As Decimal, ByVal PMT_Surcharge As Decimal, ByVal PMT_Cess As Decimal, ByVal PMT_TotalDeductedAmt As Decimal, ByVal PMT_Sec194C As String, ByVal PMT_Sec194I As String, ByVal PMT_Sec194J As String, ByVal PMT_IsModified As String, ByVal PMT_VendorID As String)
        PVT_ID = PMT_ID
        PVT_DeducteeCode = PMT_DeducteeCode
        PVT_DeducteeName = PMT_DeducteeName
        PVT_Section = PMT_Section
        PVT_PAN = PMT_PAN
        PVT_DocumentNo = PMT_DocumentNo
        PVT_Reason = PMT_Reason
        PVT_CertificateNo = PMT_CertificateNo
        PVT_Tan = PMT_Tan
        PVT_Fyear = PMT_Fyear
        PVT_PaymentAmount = PMT_PaymentAmount
        PVT_PaymentDate = PMT_PaymentDate
        PVT_Rate = PMT_Rate
        PVT_TDS = PMT_TDS
        PVT_Surcharge = PMT_Surcharge
        PVT_Cess = PMT_Cess
        PVT_TotalDeductedAmt = PMT_TotalDeductedAmt
        PVT_Sec194C = PMT_Sec194C
        PVT_Sec194I = PMT_Sec194I
        PVT_Sec194J = PMT_Sec194J
        PVT_IsModified = PMT_IsModified
        PVT_VendorID = PMT_VendorID
    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' Each property below reads or writes its field directly with no checks, so text such as PAN
    ''' or Section is kept exactly as set.
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return PVT_ID
        End Get
        Set(ByVal Value As Integer)
            PVT_ID = Value
        End Set
    End Property

    Public Property DeducteeCode() As String
        Get
            Return PVT_DeducteeCode
        End Get
        Set(ByVal Value As String)
            PVT_DeducteeCode = Value
        End Set
    End Property

    Public Property DeducteeName() As String
        Get
            Return PVT_DeducteeName
        End Get
        Set(ByVal Value As String)
            PVT_DeducteeName = Value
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

    Public Property PAN() As String
        Get
            Return PVT_PAN
        End Get
        Set(ByVal Value As String)
            PVT_PAN = Value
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

    Public Property Reason() As String
        Get
            Return PVT_Reason
        End Get
        Set(ByVal Value As String)
            PVT_Reason = Value
        End Set
    End Property

    Public Property CertificateNo() As String
        Get
            Return PVT_CertificateNo
        End Get
        Set(ByVal Value As String)
            PVT_CertificateNo = Value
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

    Public Property PaymentAmount() As Decimal
        Get
            Return PVT_PaymentAmount
        End Get
        Set(ByVal Value As Decimal)
            PVT_PaymentAmount = Value
        End Set
    End Property

    Public Property PaymentDate() As Integer
        Get
            Return PVT_PaymentDate
        End Get
        Set(ByVal Value As Integer)
            PVT_PaymentDate = Value
        End Set
    End Property

    Public Property Rate() As Decimal
        Get
            Return PVT_Rate
        End Get
        Set(ByVal Value As Decimal)
            PVT_Rate = Value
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

    Public Property Surcharge() As Decimal
        Get
            Return PVT_Surcharge
        End Get
        Set(ByVal Value As Decimal)
            PVT_Surcharge = Value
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

    Public Property TotalDeductedAmt() As Decimal
        Get
            Return PVT_TotalDeductedAmt
        End Get
        Set(ByVal Value As Decimal)
            PVT_TotalDeductedAmt = Value
        End Set
    End Property

    Public Property Sec194C() As String
        Get
            Return PVT_Sec194C
        End Get
        Set(ByVal Value As String)
            PVT_Sec194C = Value
        End Set
    End Property

    Public Property Sec194I() As String
        Get
            Return PVT_Sec194I
        End Get
        Set(ByVal Value As String)
            PVT_Sec194I = Value
        End Set
    End Property

    Public Property Sec194J() As String
        Get
            Return PVT_Sec194J
        End Get
        Set(ByVal Value As String)
            PVT_Sec194J = Value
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

    Public Property VendorID() As String
        Get
            Return PVT_VendorID
        End Get
        Set(ByVal Value As String)
            PVT_VendorID = Value
        End Set
    End Property

#End Region
End Class
