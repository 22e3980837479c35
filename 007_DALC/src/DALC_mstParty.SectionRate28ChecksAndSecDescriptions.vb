' Checks whether a party's own collection rate reaches the rate set for its tax section, and finds
' a section's description, all from the class's shared dsSection data set. The two rate checks run
' the same steps: one reads an entity and one reads a DataRow. Each finds the section's base rate,
' replaces it with the rate of the first goods or service flag set to "Y", and compares the result
' with the party's Rate. Both store the found rate in the class field SectionTaxRate, which keeps
' the last found value after the call returns. The description lookups first ask another lookup
' method of the class, then fall back to the section's PartyId 0 row.
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Public Class DALC_mstParty
    ''' <summary>
    ''' Returns True when a section rate was found and the party's Rate is at least that rate, or
    ''' when Reason is "B" with a zero Rate; otherwise it returns False. The found rate is also
    ''' written to SectionTaxRate.
    ''' </summary>
    Public Function IsSectionRate28Valid(ByRef dd As Entity.GST_Push28PartyMaster) As Boolean
        Dim bRes As Boolean = False
        Dim bRateFound As Boolean = False
        Dim sRes As DataRow()
        Dim SectionRate As DataRow()
        Try
            ' With no SectionDetail rows, nothing below runs: the result is False and
            ' SectionTaxRate keeps its earlier value.
            If Not dsSection Is Nothing AndAlso dsSection.Tables.Count > 0 AndAlso Not dsSection.Tables("SectionDetail") Is Nothing AndAlso dsSection.Tables("SectionDetail").Rows.Count > 0 Then
                ' Above Fyear 2025 the section code may also match SectionNewITAct or
                ' CodeNewITAct. Only the first matching row is used later, so when several rows
                ' match, the table's row order decides the rate.
                sRes = dsSection.Tables("SectionDetail").Select("TaxSection='" + dd.Section + "'" + If(dd.Fyear > 2025, " OR SectionNewITAct='" + dd.Section + "' OR CodeNewITAct='" + dd.Section + "'", ""))
                ' For Fyear 2020 the base rate comes from a SectionRate row whose FromDate to
                ' ToDate range holds CollectDate, with both ends inclusive. If that table is
                ' missing, SectionRate stays Nothing and no rate is found for this row.
                If dd.Fyear = 2020 AndAlso Not dsSection.Tables("SectionRate") Is Nothing Then
                    SectionRate = dsSection.Tables("SectionRate").Select("TaxSection='" + dd.Section + "' and FromDate<=" & dd.CollectDate & " and ToDate>=" & dd.CollectDate)
                End If

                ' Every year except 2020 takes its base rate from SectionDetail. The flags are
                ' then tested in this fixed order and the first "Y" wins: with both the coal and
                ' the scrap flag set, the rate is 1 from coal. With no flag set, the table rate
                ' stands.
                If dd.Fyear <> 2020 Then
                    If sRes.Length > 0 Then
                        SectionTaxRate = sRes(0)("TaxRate")
                        bRateFound = True

                        ' Flags are trimmed but compared case-sensitively, so "y" does not count.
                        ' A flag that is Nothing makes Trim throw before bRes is set, and the
                        ' catch returns False.
                        If dd.Is_Purchase_of_Coal_Lignite_or_Iron_Ore.Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dd.Is_Purchase_of_Bullion_or_Jewellery.Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dd.Is_Alcoholic_liquor_for_human_consumption.Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dd.Is_Any_other_forest_product_not_being_timber_or_tendu_leave.Trim = "Y" Then
                            SectionTaxRate = 2.5
                        ElseIf dd.Is_Mining_and_Quarrying.Trim = "Y" Then
                            SectionTaxRate = 2
                        ElseIf dd.Is_Parking_Lot.Trim = "Y" Then
                            SectionTaxRate = 2
                        ElseIf dd.Is_Sale_of_Motor_vehicle_of_more_than_10_lacs.Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dd.Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs.Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dd.Is_Scrap.Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dd.Is_Services_for_which_cash_received_exceeds_2_lacs.Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dd.Is_Tendu_leaves.Trim = "Y" Then
                            SectionTaxRate = 5
                        ElseIf dd.Is_Timber_obtained_under_any_mode_other_than_forest_lease.Trim = "Y" Then
                            SectionTaxRate = 2.5
                        ElseIf dd.Is_Timber_obtained_under_a_forest_lease.Trim = "Y" Then
                            SectionTaxRate = 2.5
                        ElseIf dd.Is_Toll_Plaza.Trim = "Y" Then
                            SectionTaxRate = 2
                        ElseIf dd.Is_Payment_for_Overseas_Tour_Package.Trim = "Y" Then
                            ' This flag and the three after it are tested only for years other
                            ' than 2020. In 2020 they are not checked, and the SectionRate table
                            ' rate stands.
                            SectionTaxRate = 5
                        ElseIf dd.Is_Foreign_Remittance_under_LRS_for_education.Trim = "Y" Then
                            SectionTaxRate = 0.5
                        ElseIf dd.Is_Foreign_Remittance_under_LRS_in_other_cases.Trim = "Y" Then
                            SectionTaxRate = 5
                        ElseIf dd.Is_Receipt_on_Sale_of_other_goods.Trim = "Y" Then
                            SectionTaxRate = 0.1
                        End If
                    End If
                End If
                ' In 2020 most flagged rates drop to three quarters once CollectDate is above
                ' 20200513. For example, tendu leaves gives 5 at 20200513 and 3.75 at 20200514,
                ' and timber gives 2.5 or 1.875.
                If dd.Fyear = 2020 AndAlso SectionRate IsNot Nothing AndAlso SectionRate.Length > 0 Then
                    SectionTaxRate = SectionRate(0)("TaxRate")
                    bRateFound = True
                    If dd.Is_Purchase_of_Coal_Lignite_or_Iron_Ore.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 0.75
                        Else
                            SectionTaxRate = 1
                        End If
                    ElseIf dd.Is_Purchase_of_Bullion_or_Jewellery.Trim = "Y" Then
                        SectionTaxRate = 1
                    ElseIf dd.Is_Alcoholic_liquor_for_human_consumption.Trim = "Y" Then
                        SectionTaxRate = 1
                    ElseIf dd.Is_Any_other_forest_product_not_being_timber_or_tendu_leave.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 1.875
                        Else
                            SectionTaxRate = 2.5
                        End If
                    ElseIf dd.Is_Mining_and_Quarrying.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 1.5
                        Else
                            SectionTaxRate = 2
                        End If
                    ElseIf dd.Is_Parking_Lot.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 1.5
                        Else
                            SectionTaxRate = 2
                        End If

                    ElseIf dd.Is_Sale_of_Motor_vehicle_of_more_than_10_lacs.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 0.75
                        Else
                            SectionTaxRate = 1
                        End If
                    ElseIf dd.Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs.Trim = "Y" Then
                        SectionTaxRate = 1
                    ElseIf dd.Is_Scrap.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 0.75
                        Else
                            SectionTaxRate = 1
                        End If
                    ElseIf dd.Is_Services_for_which_cash_received_exceeds_2_lacs.Trim = "Y" Then
                        SectionTaxRate = 1
                    ElseIf dd.Is_Tendu_leaves.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 3.75
                        Else
                            SectionTaxRate = 5
                        End If
                    ElseIf dd.Is_Timber_obtained_under_any_mode_other_than_forest_lease.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 1.875
                        Else
                            SectionTaxRate = 2.5
                        End If
                    ElseIf dd.Is_Timber_obtained_under_a_forest_lease.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 1.875
                        Else
                            SectionTaxRate = 2.5
                        End If
                    ElseIf dd.Is_Toll_Plaza.Trim = "Y" Then
                        If dd.CollectDate > 20200513 Then
                            SectionTaxRate = 1.5
                        Else
                            SectionTaxRate = 2
                        End If
                    End If
                End If
                ' The party passes when its rate is at least the minimum. Example: minimum 0.75
                ' with party rate 1 passes; minimum 1 with party rate 0.75 fails. With no rate found
                ' for this row, only reason B with a zero rate can pass it.
                If bRateFound AndAlso SectionTaxRate <= dd.Rate Then
                    bRes = True
                End If
                ' This runs after the rate comparison and can only turn False into True. A zero
                ' Rate passes with reason B even when no rate was found.
                If dd.Reason.Trim = "B" Then
                    If dd.Rate = 0 Then
                        bRes = True
                    End If
                End If
                ' The SectionRate result is not cleared here. Both arrays are locals that go out
                ' of scope when the method returns.
                sRes = Nothing
            End If

        Catch ex As Exception
            ' The error is logged with this method's name, and the method still returns the
            ' current bRes, which is False for any failure before the comparison.
            CreateLog(ex.Message.ToString(), "DALC_mstParty", "IsSectionRate28Valid")
        End Try
        Return bRes
    End Function
    ''' <summary>
    ''' Same check as IsSectionRate28Valid, but it reads the values from a DataRow with matching
    ''' column names instead of the entity. From Fyear 2026 the section is also matched on
    ''' SectionNewITAct and CodeNewITAct.
    ''' </summary>
    Public Function IsSectionRate28Valid_Briradex(ByRef dr As DataRow) As Boolean
        Dim bRes As Boolean = False
        Dim bRateFound As Boolean = False
        Dim sRes As DataRow()
        Dim SectionRate As DataRow()
        Try
            If Not dsSection Is Nothing AndAlso dsSection.Tables.Count > 0 AndAlso Not dsSection.Tables("SectionDetail") Is Nothing AndAlso dsSection.Tables("SectionDetail").Rows.Count > 0 Then
                ' Every value is read from the row by column name through late binding. So Fyear,
                ' Section and CollectDate are converted at run time, and a missing column throws
                ' into the catch.
                sRes = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "'" & If(dr("Fyear") > 2025, " OR SectionNewITAct='" & dr("Section") & "' OR CodeNewITAct='" & dr("Section") & "'", ""))
                If dr("Fyear") = 2020 AndAlso Not dsSection.Tables("SectionRate") Is Nothing Then
                    SectionRate = dsSection.Tables("SectionRate").Select("TaxSection='" & dr("Section") & "' and FromDate<=" & dr.Item("CollectDate") & " and ToDate>=" & dr.Item("CollectDate"))
                End If
                ' The flag order and rates match the entity version for years other than 2020.
                If dr("Fyear") <> 2020 Then
                    If sRes.Length > 0 Then
                        SectionTaxRate = sRes(0)("TaxRate")
                        bRateFound = True
                        If dr("Is_Purchase_of_Coal_Lignite_or_Iron_Ore").Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dr("Is_Purchase_of_Bullion_or_Jewellery").Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dr("Is_Alcoholic_liquor_for_human_consumption").Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dr("Is_Any_other_forest_product_not_being_timber_or_tendu_leave").Trim = "Y" Then
                            SectionTaxRate = 2.5
                        ElseIf dr("Is_Mining_and_Quarrying").Trim = "Y" Then
                            SectionTaxRate = 2
                        ElseIf dr("Is_Parking_Lot").Trim = "Y" Then
                            SectionTaxRate = 2
                        ElseIf dr("Is_Sale_of_Motor_vehicle_of_more_than_10_lacs").Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dr("Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs").Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dr("Is_Scrap").Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dr("Is_Services_for_which_cash_received_exceeds_2_lacs").Trim = "Y" Then
                            SectionTaxRate = 1
                        ElseIf dr("Is_Tendu_leaves").Trim = "Y" Then
                            SectionTaxRate = 5
                        ElseIf dr("Is_Timber_obtained_under_any_mode_other_than_forest_lease").Trim = "Y" Then
                            SectionTaxRate = 2.5
                        ElseIf dr("Is_Timber_obtained_under_a_forest_lease").Trim = "Y" Then
                            SectionTaxRate = 2.5
                        ElseIf dr("Is_Toll_Plaza").Trim = "Y" Then
                            SectionTaxRate = 2
                        ElseIf dr("Is_Payment_for_Overseas_Tour_Package").Trim = "Y" Then
                            SectionTaxRate = 5
                        ElseIf dr("Is_Foreign_Remittance_under_LRS_for_education").Trim = "Y" Then
                            SectionTaxRate = 0.5
                        ElseIf dr("Is_Foreign_Remittance_under_LRS_in_other_cases").Trim = "Y" Then
                            SectionTaxRate = 5
                        ElseIf dr("Is_Receipt_on_Sale_of_other_goods").Trim = "Y" Then
                            SectionTaxRate = 0.1
                        End If
                    End If
                End If
                If dr("Fyear") = 2020 AndAlso SectionRate IsNot Nothing AndAlso SectionRate.Length > 0 Then
                    SectionTaxRate = SectionRate(0)("TaxRate")
                    bRateFound = True
                    If dr("Is_Purchase_of_Coal_Lignite_or_Iron_Ore").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 0.75
                        Else
                            SectionTaxRate = 1
                        End If
                    ElseIf dr("Is_Purchase_of_Bullion_or_Jewellery").Trim = "Y" Then
                        SectionTaxRate = 1
                    ElseIf dr("Is_Alcoholic_liquor_for_human_consumption").Trim = "Y" Then
                        SectionTaxRate = 1
                    ElseIf dr("Is_Any_other_forest_product_not_being_timber_or_tendu_leave").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 1.875
                        Else
                            SectionTaxRate = 2.5
                        End If
                    ElseIf dr("Is_Mining_and_Quarrying").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 1.5
                        Else
                            SectionTaxRate = 2
                        End If
                    ElseIf dr("Is_Parking_Lot").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 1.5
                        Else
                            SectionTaxRate = 2
                        End If
                    ElseIf dr("Is_Sale_of_Motor_vehicle_of_more_than_10_lacs").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 0.75
                        Else
                            SectionTaxRate = 1
                        End If
                    ElseIf dr("Is_Receipt_on_Sale_of_other_goods_above_50_lac").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 0.075
                        Else
                            SectionTaxRate = 0.1
                        End If
                    ElseIf dr("Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs").Trim = "Y" Then
                        SectionTaxRate = 1
                    ElseIf dr("Is_Scrap").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 0.75
                        Else
                            SectionTaxRate = 1
                        End If
                    ElseIf dr("Is_Services_for_which_cash_received_exceeds_2_lacs").Trim = "Y" Then
                        SectionTaxRate = 1
                    ElseIf dr("Is_Tendu_leaves").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 3.75
                        Else
                            SectionTaxRate = 5
                        End If
                    ElseIf dr("Is_Timber_obtained_under_any_mode_other_than_forest_lease").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 1.875
                        Else
                            SectionTaxRate = 2.5
                        End If
                    ElseIf dr("Is_Timber_obtained_under_a_forest_lease").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 1.875
                        Else
                            SectionTaxRate = 2.5
                        End If
                    ElseIf dr("Is_Toll_Plaza").Trim = "Y" Then
                        If dr.Item("CollectDate") > 20200513 Then
                            SectionTaxRate = 1.5
                        Else
                            SectionTaxRate = 2
                        End If
                    End If
                End If
                ' Rate is compared through late binding on the row value. A DBNull or non-numeric
                ' value ends in the catch and gives False. With no rate found for this row, only
                ' reason B with a zero rate can pass it.
                If bRateFound AndAlso SectionTaxRate <= dr.Item("Rate") Then
                    bRes = True
                End If
                ' As in the entity version, reason B with a zero Rate passes whatever rate was or
                ' was not found.
                If dr("Reason").Trim = "B" Then
                    If dr.Item("Rate") = 0 Then
                        bRes = True
                    End If
                End If
                sRes = Nothing
            End If
        Catch ex As Exception
            ' The log names this method, so its failures can be told apart from those of the
            ' entity version.
            CreateLog(ex.Message.ToString(), "DALC_mstParty", "IsSectionRate28Valid_Briradex")
        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Returns the description from GetSectionDescription when that is not empty. Otherwise it uses
    ''' the first SectionDetail row with PartyId 0 for the section, and otherwise it returns "".
    ''' </summary>
    Public Function GetSecDescription(ByVal objPartyMaster As Entity.GST_PushPartyMaster) As String
        Dim sDesc As String = ""
        Try
            ' Without SectionDetail rows neither lookup runs, and the result is "".
            If Not dsSection Is Nothing AndAlso dsSection.Tables.Count > 0 AndAlso Not dsSection.Tables("SectionDetail") Is Nothing AndAlso dsSection.Tables("SectionDetail").Rows.Count <> 0 Then
                sDesc = GetSectionDescription(objPartyMaster)
                If sDesc = "" Then
                    Dim drRes() As DataRow
                    ' This filter matches TaxSection only, in every year. Unlike
                    ' Get27SecDescription, it never looks at the new-act columns.
                    drRes = dsSection.Tables("SectionDetail").Select("PartyId = 0 " + " and " + " TaxSection='" + objPartyMaster.Section + "'")
                    If drRes.Length > 0 Then
                        ' Only the first matching row is used. A DBNull description cannot convert
                        ' to String, so it ends in the empty catch and the result stays "".
                        sDesc = drRes(0).Item("Description")
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' Errors are swallowed without logging, so callers cannot tell a failure from a section
        ' with no description.
        Return sDesc
    End Function
    ''' <summary>
    ''' Same fallback as GetSecDescription, but the first try goes to Get27SectionDescription, and
    ''' later years also match the new-act columns.
    ''' </summary>
    Public Function Get27SecDescription(ByVal objPartyMaster As GST_Push27PartyMaster) As String
        Dim sDesc As String = ""
        Try
            If Not dsSection Is Nothing AndAlso dsSection.Tables.Count > 0 AndAlso Not dsSection.Tables("SectionDetail") Is Nothing AndAlso dsSection.Tables("SectionDetail").Rows.Count <> 0 Then
                sDesc = Get27SectionDescription(objPartyMaster)
                If sDesc = "" Then
                    Dim drRes() As DataRow
                    ' The parentheses keep PartyId = 0 applied to all three column matches. For
                    ' Fyear 2026 and code X, a row passes only if PartyId is 0 and one of
                    ' TaxSection, SectionNewITAct or CodeNewITAct equals X.
                    If objPartyMaster.Fyear > 2025 Then
                        drRes = dsSection.Tables("SectionDetail").Select("PartyId = 0 " + " and " + " (TaxSection='" + objPartyMaster.Section + "' OR SectionNewITAct='" + objPartyMaster.Section + "' OR CodeNewITAct='" + objPartyMaster.Section + "')")
                    Else
                        drRes = dsSection.Tables("SectionDetail").Select("PartyId = 0 " + " and " + " TaxSection='" + objPartyMaster.Section + "'")
                    End If

                    If drRes.Length > 0 Then
                        ' When several rows match, the table's row order decides which description
                        ' is returned.
                        sDesc = drRes(0).Item("Description")
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return sDesc
    End Function
End Class
