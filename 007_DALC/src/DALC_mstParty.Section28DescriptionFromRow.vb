' Turns one data row into a fixed English description for rows whose Section column is 206C by
' checking a series of Y/N flag columns in a set priority order. The CertificateNo column splits
' the work. With a certificate, the first flag set to Y decides the text. Without one, a first
' pass also requires the Rate column to equal a rate paired with each flag, and a second pass
' falls back to the first flag set to Y whatever the rate. A row that matches nothing yields an
' empty string.
Imports System.Data.SqlClient
Imports ApplicationObjects
Partial Public Class DALC_mstParty

#Region "User Defined"

    ''' <summary>
    ''' Reads the Section, CertificateNo and Rate columns plus every Is_ flag column, so the row's
    ''' table must contain all of them or the DataRow indexer throws. Values are used through late
    ''' binding: Section and CertificateNo as strings, Rate as a number. The method returns as soon
    ''' as one branch matches.
    ''' </summary>
    Public Function Get28SectionDescription_Briradex(ByVal dr As DataRow) As String
        ' Trim and ToUpper make the test ignore surrounding spaces and letter case, so " 206c "
        ' matches. Any other section skips every branch and ends at the empty-string return.
        If dr("Section").Trim.ToUpper = "206C" Then
            ' A row with a certificate number takes the plain priority list. An empty one goes to
            ' the rate-checked list below.
            If Not String.IsNullOrEmpty(dr("CertificateNo")) Then
                ' Flags are tested in this fixed order and the first Y wins, so when a row has
                ' several flags set, moving a branch changes the result. The same order and the
                ' same description texts are repeated in both lists below, and edits must be kept
                ' in step across all three lists.
                If dr("Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs") = "Y" Then
                    Return "Sale of other goods for which cash received exceeds 2 lacs"
                ElseIf dr("Is_Services_for_which_cash_received_exceeds_2_lacs") = "Y" Then
                    Return "Services (TDS not deducted) for which cash received exceeds 2 lacs"
                ElseIf dr("Is_Sale_of_Motor_vehicle_of_more_than_10_lacs") = "Y" Then
                    Return "Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)"
                ElseIf dr("Is_Tendu_leaves") = "Y" Then
                    Return "Tendu leaves"
                ElseIf dr("Is_Mining_and_Quarrying") = "Y" Then
                    Return "Mining and Quarrying"
                ElseIf dr("Is_Scrap") = "Y" Then
                    Return "Scrap"
                ElseIf dr("Is_Parking_Lot") = "Y" Then
                    Return "Parking Lot"
                ElseIf dr("Is_Toll_Plaza") = "Y" Then
                    Return "Toll Plaza"
                ElseIf dr("Is_Any_other_forest_product_not_being_timber_or_tendu_leave") = "Y" Then
                    Return "Any other forest product not being timber or tendu leave"
                ElseIf dr("Is_Timber_obtained_under_any_mode_other_than_forest_lease") = "Y" Then
                    Return "Timber obtained under any mode other than forest lease"
                ElseIf dr("Is_Timber_obtained_under_a_forest_lease") = "Y" Then
                    Return "Timber obtained under a forest lease"
                ElseIf dr("Is_Alcoholic_liquor_for_human_consumption") = "Y" Then
                    Return "Alcoholic liquor for human consumption"
                ElseIf dr("Is_Purchase_of_Coal_Lignite_or_Iron_Ore") = "Y" Then
                    Return "Purchase of Coal,Lignite or Iron Ore"
                ElseIf dr("Is_Purchase_of_Bullion_or_Jewellery") = "Y" Then
                    Return "Purchase of Bullion or Jewellery"
                ElseIf dr("Is_Payment_for_Overseas_Tour_Package") = "Y" Then
                    Return "Payment for Overseas Tour Package"
                ElseIf dr("Is_Foreign_Remittance_under_LRS_for_education") = "Y" Then
                    Return "Foreign Remittance under LRS for education through Loan from FI"
                ElseIf dr("Is_Foreign_Remittance_under_LRS_in_other_cases") = "Y" Then
                    Return "Foreign Remittance under LRS in other cases"
                ElseIf dr("Is_Receipt_on_Sale_of_other_goods") = "Y" Then
                    Return "Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year"
                End If
            Else
                ' This is the first pass. Each flag is paired with one rate (1, 2, 2.5, 5, 0.5 or
                ' 0.1), and a branch fires only when Rate equals that rate and the flag is Y. The
                ' certificate test always holds here because the outer If already found it empty.
                ' Example: with Is_Scrap and Is_Parking_Lot both Y and Rate 2, the Scrap branch
                ' fails because it needs 1, and the method returns "Parking Lot". With a
                ' certificate, the same row would return "Scrap".
                If dr("Rate") = 1 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs") = "Y" Then
                    Return "Sale of other goods for which cash received exceeds 2 lacs"
                ElseIf dr("Rate") = 1 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Services_for_which_cash_received_exceeds_2_lacs") = "Y" Then
                    Return "Services (TDS not deducted) for which cash received exceeds 2 lacs"
                ElseIf dr("Rate") = 1 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Sale_of_Motor_vehicle_of_more_than_10_lacs") = "Y" Then
                    Return "Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)"
                ElseIf dr("Rate") = 5 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Tendu_leaves") = "Y" Then
                    Return "Tendu leaves"
                ElseIf dr("Rate") = 2 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Mining_and_Quarrying") = "Y" Then
                    Return "Mining and Quarrying"
                ElseIf dr("Rate") = 1 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Scrap") = "Y" Then
                    Return "Scrap"
                ElseIf dr("Rate") = 2 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Parking_Lot") = "Y" Then
                    Return "Parking Lot"
                ElseIf dr("Rate") = 2 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Toll_Plaza") = "Y" Then
                    Return "Toll Plaza"
                ElseIf dr("Rate") = 2.5 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Any_other_forest_product_not_being_timber_or_tendu_leave") = "Y" Then
                    Return "Any other forest product not being timber or tendu leave"
                ElseIf dr("Rate") = 2.5 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Timber_obtained_under_any_mode_other_than_forest_lease") = "Y" Then
                    Return "Timber obtained under any mode other than forest lease"
                ElseIf dr("Rate") = 2.5 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Timber_obtained_under_a_forest_lease") = "Y" Then
                    Return "Timber obtained under a forest lease"
                ElseIf dr("Rate") = 1 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Alcoholic_liquor_for_human_consumption") = "Y" Then
                    Return "Alcoholic liquor for human consumption"
                ElseIf dr("Rate") = 1 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Purchase_of_Coal_Lignite_or_Iron_Ore") = "Y" Then
                    Return "Purchase of Coal,Lignite or Iron Ore"
                ElseIf dr("Rate") = 1 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Purchase_of_Bullion_or_Jewellery") = "Y" Then
                    Return "Purchase of Bullion or Jewellery"
                ElseIf dr("Rate") = 5 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Payment_for_Overseas_Tour_Package") = "Y" Then
                    Return "Payment for Overseas Tour Package"
                ElseIf dr("Rate") = 0.5 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Foreign_Remittance_under_LRS_for_education") = "Y" Then
                    Return "Foreign Remittance under LRS for education through Loan from FI"
                ElseIf dr("Rate") = 5 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Foreign_Remittance_under_LRS_in_other_cases") = "Y" Then
                    Return "Foreign Remittance under LRS in other cases"
                ElseIf dr("Rate") = 0.1 AndAlso String.IsNullOrEmpty(dr("CertificateNo")) And dr("Is_Receipt_on_Sale_of_other_goods") = "Y" Then
                    Return "Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year"
                ElseIf dr("Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs") = "Y" Then
                    Return "Sale of other goods for which cash received exceeds 2 lacs"
                ElseIf dr("Is_Services_for_which_cash_received_exceeds_2_lacs") = "Y" Then
                    Return "Services (TDS not deducted) for which cash received exceeds 2 lacs"
                ElseIf dr("Is_Sale_of_Motor_vehicle_of_more_than_10_lacs") = "Y" Then
                    Return "Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)"
                ElseIf dr("Is_Tendu_leaves") = "Y" Then
                    Return "Tendu leaves"
                ElseIf dr("Is_Mining_and_Quarrying") = "Y" Then
                    Return "Mining and Quarrying"
                ElseIf dr("Is_Scrap") = "Y" Then
                    Return "Scrap"
                ElseIf dr("Is_Parking_Lot") = "Y" Then
                    Return "Parking Lot"
                ElseIf dr("Is_Toll_Plaza") = "Y" Then
                    Return "Toll Plaza"
                ElseIf dr("Is_Any_other_forest_product_not_being_timber_or_tendu_leave") = "Y" Then
                    Return "Any other forest product not being timber or tendu leave"
                ElseIf dr("Is_Timber_obtained_under_any_mode_other_than_forest_lease") = "Y" Then
                    Return "Timber obtained under any mode other than forest lease"
                ElseIf dr("Is_Timber_obtained_under_a_forest_lease") = "Y" Then
                    Return "Timber obtained under a forest lease"
                ElseIf dr("Is_Alcoholic_liquor_for_human_consumption") = "Y" Then
                    Return "Alcoholic liquor for human consumption"
                ElseIf dr("Is_Purchase_of_Coal_Lignite_or_Iron_Ore") = "Y" Then
                    Return "Purchase of Coal,Lignite or Iron Ore"
                ElseIf dr("Is_Purchase_of_Bullion_or_Jewellery") = "Y" Then
                    Return "Purchase of Bullion or Jewellery"
                ElseIf dr("Is_Payment_for_Overseas_Tour_Package") = "Y" Then
                    Return "Payment for Overseas Tour Package"
                ElseIf dr("Is_Foreign_Remittance_under_LRS_for_education") = "Y" Then
                    Return "Foreign Remittance under LRS for education through Loan from FI"
                ElseIf dr("Is_Foreign_Remittance_under_LRS_in_other_cases") = "Y" Then
                    Return "Foreign Remittance under LRS in other cases"
                ElseIf dr("Is_Receipt_on_Sale_of_other_goods") = "Y" Then
                    Return "Receipt on Sale of other goods above 50 lacs  by business with turnover above Rs. 10 cr in last year"
                End If
            End If
        End If
        ' Reached when the section is not 206C or when no flag column holds Y. Callers get an
        ' empty string rather than Nothing.
        Return ""

    End Function

#End Region

End Class
