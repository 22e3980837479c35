''' <summary>
''' Holds one record as private fields, each exposed through a public read/write property that
''' stores and returns the value with no validation, conversion or side effect. The fields are
''' independent: setting one never changes another, and no totals or cross-checks are computed, so
''' callers may assign properties in any order. Every field starts at a default of 0, 0.0 or an
''' empty string, so a freshly created instance can be read in full before any property is set. The
''' numeric suffixes in member names are only part of the names; nothing in the class orders or
''' indexes by them.
''' </summary>
Public Class Setdata15H


    ''' <summary>
    ''' The only Integer field; it starts at 0 and nothing here numbers records automatically, so a
    ''' caller that needs distinct values must assign them.
    ''' </summary>
    Dim _SrNo As Integer = 0
    ''' <summary>
    ''' String fields start as "" so an untouched instance reads back empty strings rather than
    ''' Nothing; the setters do not guard against Nothing, so assigning it makes the getter return
    ''' Nothing.
    ''' </summary>
    Dim _UidNo_1 As String = ""
    Dim _NameofAs_2 As String = ""
    Dim _PanofAs_3 As String = ""
    Dim _PreviousYear As String = ""

    Dim _AadhaarId As String = ""
    Dim _Country As String = ""
    Dim _NatureofIncome As String = ""
    ''' <summary>
    ''' Kept as a Double defaulting to 0.0; this class never converts it to or from any other form.
    ''' </summary>
    Dim _Dob_4 As Double = 0.0
    Dim _PrevYr_5 As String = ""

    Dim _Flatdoorblock_6 As String = ""
    Dim _RdStLane_7 As String = ""

    Dim _Nameofpremises_8 As String = ""
    Dim _Area_Locality_9 As String = ""
    Dim _TownCity_10 As String = ""
    ''' <summary>
    ''' Numeric, unlike the string address fields around it, so it accepts any Double with no range
    ''' check.
    ''' </summary>
    Dim _State_11 As Double = 0.0

    ''' <summary>
    ''' Held as a String, so characters such as leading zeros are kept exactly as assigned.
    ''' </summary>
    Dim _PIN_12 As String = ""
    Dim _Email_13 As String = ""
    Dim _StdCode_14 As String = ""
    Dim _TelephoneNo_15 As String = ""
    Dim _MobileNo_16 As String = ""


    Dim _WhAssessedToTax_17 As String = ""
    Dim _YearAssessed_18 As String = ""
    ''' <summary>
    ''' Amounts are Doubles, which are binary floating point: for example 0.1 + 0.2 yields
    ''' 0.30000000000000004, not exactly 0.3, so comparisons or sums done elsewhere may need
    ''' rounding.
    ''' </summary>
    Dim _EstimatedIncome_19 As Double = 0.0
    Dim _EstimatedTotIncome_20 As Double = 0.0
    ''' <summary>
    ''' Typed as Double, so fractional values are accepted; nothing here rounds them to whole
    ''' numbers.
    ''' </summary>
    Dim _TotalNoofForm_21 As Double = 0.0

    ''' <summary>
    ''' Stored as given; it is not computed from the other amount fields, and changing them does not
    ''' update it.
    ''' </summary>
    Dim _AggregateAmt_22 As Double = 0.0
    ''' <summary>
    ''' Like _Dob_4, these two are Doubles defaulting to 0.0, with no conversion done in this class.
    ''' </summary>
    Dim _DateofDeclar_23 As Double = 0.0
    Dim _AmountofincPaid_24 As Double = 0.0
    Dim _DateofPaid_25 As Double = 0.0
    Dim _IdAccNo_26 As String = ""

    Dim _Section_27 As String = ""
    Dim _AmtofIncome_28 As Double = 0.0

  
    ''' <summary>
    ''' Pass-through to _SrNo; the setter accepts zero and negative values unchanged.
    ''' </summary>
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

    Public Property PanofAs_3() As String
        Get
            Return _PanofAs_3
        End Get
        Set(ByVal value As String)
            _PanofAs_3 = value
        End Set
    End Property

    Public Property PreviousYear() As String
        Get
            Return _PreviousYear
        End Get
        Set(ByVal value As String)
            _PreviousYear = value
        End Set
    End Property

    Public Property AadhaarId() As String
        Get
            Return _AadhaarId
        End Get
        Set(ByVal value As String)
            _AadhaarId = value
        End Set
    End Property

    Public Property Country() As String
        Get
            Return _Country
        End Get
        Set(ByVal value As String)
            _Country = value
        End Set
    End Property

    Public Property NatureofIncome() As String
        Get
            Return _NatureofIncome
        End Get
        Set(ByVal value As String)
            _NatureofIncome = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored Double unchanged; a value of 0.0 cannot show whether the property was
    ''' never set or was set to zero.
    ''' </summary>
    Public Property Dob_4() As Double
        Get
            Return _Dob_4
        End Get
        Set(ByVal value As Double)
            _Dob_4 = value
        End Set
    End Property

    Public Property PrevYr_5() As String
        Get
            Return _PrevYr_5
        End Get
        Set(ByVal value As String)
            _PrevYr_5 = value
        End Set
    End Property

    Public Property Flatdoorblock_6() As String
        Get
            Return _Flatdoorblock_6
        End Get
        Set(ByVal value As String)
            _Flatdoorblock_6 = value
        End Set
    End Property

    Public Property RdStLane_7() As String
        Get
            Return _RdStLane_7
        End Get
        Set(ByVal value As String)
            _RdStLane_7 = value
        End Set
    End Property

    Public Property Nameofpremises_8() As String
        Get
            Return _Nameofpremises_8
        End Get
        Set(ByVal value As String)
            _Nameofpremises_8 = value
        End Set
    End Property

    Public Property Area_Locality_9() As String
        Get
            Return _Area_Locality_9
        End Get
        Set(ByVal value As String)
            _Area_Locality_9 = value
        End Set
    End Property

    Public Property TownCity_10() As String
        Get
            Return _TownCity_10
        End Get
        Set(ByVal value As String)
            _TownCity_10 = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to _State_11; no lookup or range check is applied to the number.
    ''' </summary>
    Public Property State_11() As Double
        Get
            Return _State_11
        End Get
        Set(ByVal value As Double)
            _State_11 = value
        End Set
    End Property

    Public Property PIN_12() As String
        Get
            Return _PIN_12
        End Get
        Set(ByVal value As String)
            _PIN_12 = value
        End Set
    End Property

    Public Property Email_13() As String
        Get
            Return _Email_13
        End Get
        Set(ByVal value As String)
            _Email_13 = value
        End Set
    End Property

    Public Property StdCode_14() As String
        Get
            Return _StdCode_14
        End Get
        Set(ByVal value As String)
            _StdCode_14 = value
        End Set
    End Property

    Public Property TelephoneNo_15() As String
        Get
            Return _TelephoneNo_15
        End Get
        Set(ByVal value As String)
            _TelephoneNo_15 = value
        End Set
    End Property

    Public Property MobileNo_16() As String
        Get
            Return _MobileNo_16
        End Get
        Set(ByVal value As String)
            _MobileNo_16 = value
        End Set
    End Property

    Public Property WhAssessedToTax_17() As String
        Get
            Return _WhAssessedToTax_17
        End Get
        Set(ByVal value As String)
            _WhAssessedToTax_17 = value
        End Set
    End Property

    Public Property YearAssessed_18() As String
        Get
            Return _YearAssessed_18
        End Get
        Set(ByVal value As String)
            _YearAssessed_18 = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of EstimatedTotIncome_20; no relation between the two is enforced, so either may
    ''' be larger.
    ''' </summary>
    Public Property EstimatedIncome_19() As Double
        Get
            Return _EstimatedIncome_19
        End Get
        Set(ByVal value As Double)
            _EstimatedIncome_19 = value
        End Set
    End Property

    Public Property EstimatedTotIncome_20() As Double
        Get
            Return _EstimatedTotIncome_20
        End Get
        Set(ByVal value As Double)
            _EstimatedTotIncome_20 = value
        End Set
    End Property

    Public Property TotalNoofForm_21() As Double
        Get
            Return _TotalNoofForm_21
        End Get
        Set(ByVal value As Double)
            _TotalNoofForm_21 = value
        End Set
    End Property

    ''' <summary>
    ''' The setter just overwrites the field; the value is never derived from the count in
    ''' TotalNoofForm_21 or any other property.
    ''' </summary>
    Public Property AggregateAmt_22() As Double
        Get
            Return _AggregateAmt_22
        End Get
        Set(ByVal value As Double)
            _AggregateAmt_22 = value
        End Set
    End Property

    ''' <summary>
    ''' Both this and DateofPaid_25 store whatever Double they are given, with no check that one
    ''' precedes the other.
    ''' </summary>
    Public Property DateofDeclar_23() As Double
        Get
            Return _DateofDeclar_23
        End Get
        Set(ByVal value As Double)
            _DateofDeclar_23 = value
        End Set
    End Property

    Public Property AmountofincPaid_24() As Double
        Get
            Return _AmountofincPaid_24
        End Get
        Set(ByVal value As Double)
            _AmountofincPaid_24 = value
        End Set
    End Property

    Public Property DateofPaid_25() As Double
        Get
            Return _DateofPaid_25
        End Get
        Set(ByVal value As Double)
            _DateofPaid_25 = value
        End Set
    End Property

    Public Property IdAccNo_26() As String
        Get
            Return _IdAccNo_26
        End Get
        Set(ByVal value As String)
            _IdAccNo_26 = value
        End Set
    End Property

    Public Property Section_27() As String
        Get
            Return _Section_27
        End Get
        Set(ByVal value As String)
            _Section_27 = value
        End Set
    End Property

    ''' <summary>
    ''' Last member of the record; like the others it is a plain pass-through with no validation on
    ''' set.
    ''' </summary>
    Public Property AmtofIncome_28() As Double
        Get
            Return _AmtofIncome_28
        End Get
        Set(ByVal value As Double)
            _AmtofIncome_28 = value
        End Set
    End Property

End Class
