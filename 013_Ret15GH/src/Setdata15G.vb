''' <summary>
''' Holds one record as read/write properties, each backed by a private field that starts as an
''' empty string or zero, so nothing reads as Nothing before it is set. Numeric items such as
''' amounts, counts and some dates are Double, so an unset one cannot be told apart from a real
''' zero. DOB alone does work in its accessors: it keeps its value as text and converts it each time
''' it is read or written. Some properties look alike, such as Status and Status_4, or PrevYr_6 and
''' PreviousYear, but each has its own field and setting one leaves the other unchanged.
''' </summary>
Public Class Setdata15G

    ''' <summary>
    ''' Starts at 0, so a record whose number was never assigned reads as 0, not as empty.
    ''' </summary>
    Private _SrNo As Integer = 0
    Private _UidNo_1 As String = ""
    Private _NameofAs_2 As String = ""
    ''' <summary>
    ''' Kept as text even though DOB exposes a Double. The empty default is what the getter checks
    ''' to tell an unset date from a set one.
    ''' </summary>
    Private _DOB As String = ""
    Private _PanofAs_3 As String = ""
    ''' <summary>
    ''' A Double, unlike the String Status property further down. The two are stored separately and
    ''' are never copied into each other.
    ''' </summary>
    Private _Status_4 As Double = 0.0#
    Public Property SrNo() As Integer
        Get
            Return _SrNo
        End Get
        Set(ByVal value As Integer)
            _SrNo = value
        End Set
    End Property
    Public Property UidNo_1() As String
        Get
            Return _UidNo_1
        End Get
        Set(ByVal value As String)
            _UidNo_1 = value
        End Set
    End Property
    Public Property NameofAs_2() As String
        Get
            Return _NameofAs_2
        End Get
        Set(ByVal value As String)
            _NameofAs_2 = value
        End Set
    End Property
    ''' <summary>
    ''' The backing field is a String, so every get and set converts implicitly between String and
    ''' Double. An unset DOB, still holding the initial empty string, reads as 0.
    ''' </summary>
    Public Property DOB() As Double
        Get
            ' Returns before the conversion, because turning the empty default into a Double would
            ' throw InvalidCastException.
            If String.IsNullOrEmpty(_DOB) Then Return 0.0#
            ' The String is narrowed to Double implicitly. Only the setter writes _DOB, so it
            ' holds the empty default or text made from a Double, and this conversion reads it
            ' back. For example, setting 1.5 stores "1.5" and reading returns 1.5 under the same
            ' culture.
            Return _DOB
        End Get
        Set(ByVal value As Double)
            ' The Double is widened to text using the current culture's format, so a comma-decimal
            ' culture stores "1,5" for 1.5. The getter converts it back under that same culture.
            _DOB = value
        End Set
    End Property
    Public Property PanofAs_3() As String
        Get
            Return _PanofAs_3
        End Get
        Set(ByVal value As String)
            _PanofAs_3 = value
        End Set
    End Property
    Public Property Status_4() As Double
        Get
            Return _Status_4
        End Get
        Set(ByVal value As Double)
            _Status_4 = value
        End Set
    End Property
    Private _Status As String = ""
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property
    Private _Resstatus_5 As String = ""
    Public Property Resstatus_5() As String
        Get
            Return _Resstatus_5
        End Get
        Set(ByVal value As String)
            _Resstatus_5 = value
        End Set
    End Property
    ''' <summary>
    ''' Separate from PreviousYear further down. Each holds its own value, and nothing here keeps
    ''' them in step.
    ''' </summary>
    Private _PrevYr_6 As String = ""
    Public Property PrevYr_6() As String
        Get
            Return _PrevYr_6
        End Get
        Set(ByVal value As String)
            _PrevYr_6 = value
        End Set
    End Property
    Private _Flatdoorblock_7 As String = ""
    Public Property Flatdoorblock_7() As String
        Get
            Return _Flatdoorblock_7
        End Get
        Set(ByVal value As String)
            _Flatdoorblock_7 = value
        End Set
    End Property
    Private _RdStLane_8 As String = ""
    Public Property RdStLane_8() As String
        Get
            Return _RdStLane_8
        End Get
        Set(ByVal value As String)
            _RdStLane_8 = value
        End Set
    End Property
    Private _Nameofpremises_9 As String = ""
    Public Property Nameofpremises_9() As String
        Get
            Return _Nameofpremises_9
        End Get
        Set(ByVal value As String)
            _Nameofpremises_9 = value
        End Set
    End Property
    Private _Area_Locality_10 As String = ""
    Public Property Area_Locality_10() As String
        Get
            Return _Area_Locality_10
        End Get
        Set(ByVal value As String)
            _Area_Locality_10 = value
        End Set
    End Property
    Private _TownCity_11 As String = ""
    Public Property TownCity_11() As String
        Get
            Return _TownCity_11
        End Get
        Set(ByVal value As String)
            _TownCity_11 = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other address parts, which are text, this holds a number and reads 0 until it is
    ''' assigned.
    ''' </summary>
    Private _State_12 As Double = 0.0#
    Public Property State_12() As Double
        Get
            Return _State_12
        End Get
        Set(ByVal value As Double)
            _State_12 = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as text, so leading zeros in the value are kept, which a numeric type would drop.
    ''' </summary>
    Private _PIN_13 As String = ""
    Public Property PIN_13() As String
        Get
            Return _PIN_13
        End Get
        Set(ByVal value As String)
            _PIN_13 = value
        End Set
    End Property
    Private _PostOffice As String = ""
    Public Property PostOffice() As String
        Get
            Return _PostOffice
        End Get
        Set(ByVal value As String)
            _PostOffice = value
        End Set
    End Property
    Private _Email_14 As String = ""
    Public Property Email_14() As String
        Get
            Return _Email_14
        End Get
        Set(ByVal value As String)
            _Email_14 = value
        End Set
    End Property
    ''' <summary>
    ''' The dialling code, telephone and mobile numbers are all text, so leading zeros and any
    ''' formatting characters survive as entered.
    ''' </summary>
    Private _StdCode_15 As String = ""
    Public Property StdCode_15() As String
        Get
            Return _StdCode_15
        End Get
        Set(ByVal value As String)
            _StdCode_15 = value
        End Set
    End Property
    Private _TelephoneNo_16 As String = ""
    Public Property TelephoneNo_16() As String
        Get
            Return _TelephoneNo_16
        End Get
        Set(ByVal value As String)
            _TelephoneNo_16 = value
        End Set
    End Property
    Private _MobileNo_17 As String = ""
    Public Property MobileNo_17() As String
        Get
            Return _MobileNo_17
        End Get
        Set(ByVal value As String)
            _MobileNo_17 = value
        End Set
    End Property
    Private _WhAssessedToTax_18 As String = ""
    Public Property WhAssessedToTax_18() As String
        Get
            Return _WhAssessedToTax_18
        End Get
        Set(ByVal value As String)
            _WhAssessedToTax_18 = value
        End Set
    End Property
    Private _YearAssessed_19 As String = ""
    Public Property YearAssessed_19() As String
        Get
            Return _YearAssessed_19
        End Get
        Set(ByVal value As String)
            _YearAssessed_19 = value
        End Set
    End Property
    ''' <summary>
    ''' The income and amount figures in this class are Double and default to 0.0. Any check for
    ''' "not entered" has to treat zero as unset.
    ''' </summary>
    Private _EstimatedIncome_20 As Double = 0.0#
    Public Property EstimatedIncome_20() As Double
        Get
            Return _EstimatedIncome_20
        End Get
        Set(ByVal value As Double)
            _EstimatedIncome_20 = value
        End Set
    End Property
    Private _EstimatedTotIncome_21 As Double = 0.0#
    Public Property EstimatedTotIncome_21() As Double
        Get
            Return _EstimatedTotIncome_21
        End Get
        Set(ByVal value As Double)
            _EstimatedTotIncome_21 = value
        End Set
    End Property
    ''' <summary>
    ''' A count held as Double, so it can take fractional values, and code using it as a whole
    ''' number must round or truncate it.
    ''' </summary>
    Private _TotalNoofForm_22 As Double = 0.0#
    Public Property TotalNoofForm_22() As Double
        Get
            Return _TotalNoofForm_22
        End Get
        Set(ByVal value As Double)
            _TotalNoofForm_22 = value
        End Set
    End Property
    Private _AggregateAmt_23 As Double = 0.0#
    Public Property AggregateAmt_23() As Double
        Get
            Return _AggregateAmt_23
        End Get
        Set(ByVal value As Double)
            _AggregateAmt_23 = value
        End Set
    End Property
    ''' <summary>
    ''' This date is a Double with no text conversion, unlike DOB. Its unset value is 0 rather than
    ''' an empty string.
    ''' </summary>
    Private _DateofDeclar_24 As Double = 0.0#
    Public Property DateofDeclar_24() As Double
        Get
            Return _DateofDeclar_24
        End Get
        Set(ByVal value As Double)
            _DateofDeclar_24 = value
        End Set
    End Property
    Private _AmountofincPaid_25 As Double = 0.0#
    Public Property AmountofincPaid_25() As Double
        Get
            Return _AmountofincPaid_25
        End Get
        Set(ByVal value As Double)
            _AmountofincPaid_25 = value
        End Set
    End Property
    ''' <summary>
    ''' Like DateofDeclar_24, this date is a Double that stays 0 until assigned.
    ''' </summary>
    Private _DateofPaid_26 As Double = 0.0#
    Public Property DateofPaid_26() As Double
        Get
            Return _DateofPaid_26
        End Get
        Set(ByVal value As Double)
            _DateofPaid_26 = value
        End Set
    End Property
    Private _IdAccNo_27 As String = ""
    Public Property IdAccNo_27() As String
        Get
            Return _IdAccNo_27
        End Get
        Set(ByVal value As String)
            _IdAccNo_27 = value
        End Set
    End Property
    Private _Section_28 As String = ""
    Public Property Section_28() As String
        Get
            Return _Section_28
        End Get
        Set(ByVal value As String)
            _Section_28 = value
        End Set
    End Property
    Private _AmtofIncome_29 As Double = 0.0#
    Public Property AmtofIncome_29() As Double
        Get
            Return _AmtofIncome_29
        End Get
        Set(ByVal value As Double)
            _AmtofIncome_29 = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from UidNo_1. The class does not copy one value into the other.
    ''' </summary>
    Private _AadhaarId As String = ""
    Public Property AadhaarId() As String
        Get
            Return _AadhaarId
        End Get
        Set(ByVal value As String)
            _AadhaarId = value
        End Set
    End Property

    ''' <summary>
    ''' Distinct from both Status and Status_4. All three are independent fields.
    ''' </summary>
    Private _Substatus As String = ""
    Public Property Substatus() As String
        Get
            Return _Substatus
        End Get
        Set(ByVal value As String)
            _Substatus = value
        End Set
    End Property

    Private _PreviousYear As String = ""
    Public Property PreviousYear() As String
        Get
            Return _PreviousYear
        End Get
        Set(ByVal value As String)
            _PreviousYear = value
        End Set
    End Property

    Private _Country As String = ""
    Public Property Country() As String
        Get
            Return _Country
        End Get
        Set(ByVal value As String)
            _Country = value
        End Set
    End Property

    ''' <summary>
    ''' Free text that defaults to empty. No other property here depends on it.
    ''' </summary>
    Private _PleaseSpecify As String = ""
    Public Property PleaseSpecify() As String
        Get
            Return _PleaseSpecify
        End Get
        Set(ByVal value As String)
            _PleaseSpecify = value
        End Set
    End Property
    Private _NatureofIncome As String = ""
    Public Property NatureofIncome() As String
        Get
            Return _NatureofIncome
        End Get
        Set(ByVal value As String)
            _NatureofIncome = value
        End Set
    End Property

End Class
