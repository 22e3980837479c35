''' <summary>
''' A 27Q staging row (tdsstaging.tds_27partymaster): a non-resident deductee's payment and deduction.
''' </summary>
<Serializable()>
Public Class GST_Push27PartyMaster
    ''' <summary>
    ''' ID is the Int64 key of the staging row; the remaining properties are plain auto-properties
    ''' with no checks on assignment.
    ''' </summary>
    Public Property ID As Int64
    ''' <summary>
    ''' Each String property starts as "" rather than Nothing, so a row built with New can be read
    ''' or concatenated before any field is set; the numeric properties start at zero.
    ''' </summary>
    Public Property DeducteeCode As String = ""
    Public Property DeducteeName As String = ""
    Public Property Section As String = ""
    Public Property PAN As String = ""
    Public Property DocumentNo As String = ""
    Public Property Reason As String = ""
    Public Property CertificateNo As String = ""
    Public Property Tan As String = ""
    Public Property Fyear As Integer
    Public Property PaymentAmount As Decimal
    ''' <summary>
    ''' PaymentDate is an Integer, not a Date, so nothing checks that it names a real date when it
    ''' is assigned.
    ''' </summary>
    Public Property PaymentDate As Integer
    Public Property Rate As Decimal
    ''' <summary>
    ''' TDS, Surcharge, Cess and TotalDeductedAmt are separate Decimals; nothing here recomputes the
    ''' total from its parts.
    ''' </summary>
    Public Property TDS As Decimal
    Public Property Surcharge As Decimal
    Public Property Cess As Decimal
    Public Property TotalDeductedAmt As Decimal
    Public Property GrossingUpIndicator As String = ""
    Public Property TDS_as_per_IT_Act_and_DTAA As String = ""
    Public Property Nature_Of_Remittance As String = ""
    Public Property Unique_ackno_of_the_form_15CA As String = ""
    Public Property Country_to_which_remittance_is_made As String = ""
    Public Property Flat_Door_Block_No As String = ""
    Public Property Name_of_Premises As String = ""
    Public Property Road_Street_Lane As String = ""
    Public Property Area_Locality As String = ""
    Public Property Town_District_City As String = ""
    Public Property State As String = ""
    Public Property PIN As String = ""
    Public Property EmailId As String = ""
    Public Property Contact_No As String = ""
    Public Property Tax_Identification_No_Unique_Identification_No As String = ""
    ''' <summary>
    ''' The Is… and IsModified flags are Strings, not Booleans, so they hold whatever text the
    ''' staging row carries.
    ''' </summary>
    Public Property Is195PaymentToNonResidentRent As String = ""
    Public Property IsModified As String = ""
    Public Property VendorID As String = ""
    Public Property ChallanNo As String = ""
    Public Property BSRCode As String = ""
    Public Property ChallanDate As Integer
    ''' <summary>The challan that the deduction is paid in, as the staging import writes it: ChallanNo_BSRCode_ChallanDate.</summary>
    Public ReadOnly Property ChallanDetails As String
        Get
            ' For ChallanNo "00123", BSRCode "0510308" and ChallanDate 20240415 this returns
            ' "00123_0510308_20240415"; a ChallanDate still at 0 ends the text with "_0", not a
            ' blank.
            Return ChallanNo & "_" & BSRCode & "_" & ChallanDate
        End Get
    End Property
End Class
