''' <summary>
''' A 27EQ staging row (tdsstaging.tds_28partymaster): a collectee's receipt, the TCS collected and its nature flags.
''' </summary>
<Serializable()>
Public Class GST_Push28PartyMaster
    ''' <summary>
    ''' ID is the Int64 key of the staging row; every other property is a plain auto-property with
    ''' no checks on assignment.
    ''' </summary>
    Public Property ID As Int64
    ''' <summary>
    ''' Each String property starts as "" rather than Nothing, so a row built with New can be read
    ''' or concatenated at once; the numeric properties start at zero.
    ''' </summary>
    Public Property CollecteeCode As String = ""
    Public Property CollecteeName As String = ""
    Public Property Section As String = ""
    Public Property PAN As String = ""
    Public Property DocumentNo As String = ""
    Public Property Reason As String = ""
    Public Property CertificateNo As String = ""
    Public Property Tan As String = ""
    Public Property Fyear As Integer
    Public Property CollectAmount As Decimal
    ''' <summary>
    ''' CollectDate is an Integer, not a Date, so no date checking happens when it is set.
    ''' </summary>
    Public Property CollectDate As Integer
    Public Property Rate As Decimal
    ''' <summary>
    ''' TCS, Surcharge, Cess and TotalCollectedAmt are kept as separate Decimals; nothing in the
    ''' class adds the parts up to the total.
    ''' </summary>
    Public Property TCS As Decimal
    Public Property Surcharge As Decimal
    Public Property Cess As Decimal
    Public Property TotalCollectedAmt As Decimal
    Public Property GrossingUpIndicator As String = ""
    ''' <summary>
    ''' The nature-of-collection flags below are Strings, not Booleans, so their values are whatever
    ''' text the staging row holds, and nothing here stops more than one from being set.
    ''' </summary>
    Public Property Is_Collectee_NonResident As String = ""
    Public Property Is_Permanent_Establishment_in_India As String = ""
    Public Property Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs As String = ""
    Public Property Is_Services_for_which_cash_received_exceeds_2_lacs As String = ""
    Public Property Is_Sale_of_Motor_vehicle_of_more_than_10_lacs As String = ""
    Public Property Is_Tendu_leaves As String = ""
    Public Property Is_Mining_and_Quarrying As String = ""
    Public Property Is_Scrap As String = ""
    Public Property Is_Parking_Lot As String = ""
    Public Property Is_Toll_Plaza As String = ""
    Public Property Is_Any_other_forest_product_not_being_timber_or_tendu_leave As String = ""
    Public Property Is_Timber_obtained_under_any_mode_other_than_forest_lease As String = ""
    Public Property Is_Timber_obtained_under_a_forest_lease As String = ""
    Public Property Is_Alcoholic_liquor_for_human_consumption As String = ""
    Public Property Is_Purchase_of_Coal_Lignite_or_Iron_Ore As String = ""
    Public Property Is_Purchase_of_Bullion_or_Jewellery As String = ""
    Public Property Is_Payment_for_Overseas_Tour_Package As String = ""
    Public Property Is_Foreign_Remittance_under_LRS_for_education As String = ""
    Public Property Is_Foreign_Remittance_under_LRS_in_other_cases As String = ""
    Public Property Is_Receipt_on_Sale_of_other_goods As String = ""
    Public Property IsModified As String = ""
    Public Property VendorID As String = ""
    Public Property ChallanNo As String = ""
    Public Property BSRCode As String = ""
    ''' <summary>
    ''' Unlike GST_Push27PartyMaster, this class offers no combined challan property, so a caller
    ''' that needs one text must join ChallanNo, BSRCode and ChallanDate itself.
    ''' </summary>
    Public Property ChallanDate As Integer
End Class
