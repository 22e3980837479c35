' Decides whether a party's deducted tax rate is acceptable for its section, taking the record
' either as a GST_Push27PartyMaster object or as a DataRow. Both methods look the section up in
' the class's dsSection DataSet and copy the first matching row's TaxRate into the shared
' SectionTaxRate field. They then adjust that rate for three section groups and compare it with
' the party's Rate, and any one of several rules can accept the record. dsSection must hold a
' SectionDetail table before either method is called, plus a SectionRate table for Fyear 2020; if
' SectionDetail is missing or empty, the result is False. After a call, SectionTaxRate holds the
' last rate computed, or its earlier value if no row matched.
Imports System.Data.SqlClient


Partial Public Class DALC_mstParty

#Region "Check Section/Rate Validation of existing parties"

    ''' <summary>
    ''' Returns True when dd.Rate is acceptable for dd.Section. For Fyear above 2025 the section may
    ''' match any of three SectionDetail columns; other years match TaxSection only, and Fyear 2020
    ''' reads the dated SectionRate table instead. Acceptance only builds up: each final check can
    ''' set True and none resets it to False. There is no Try here, so a PAN shorter than four
    ''' characters or a Nothing text field raises to the caller.
    ''' </summary>
    Public Function IsSectionRate27Valid(ByRef dd As GST_Push27PartyMaster) As Boolean
        ' Starts False, so every path that skips the checks reports the rate invalid.
        Dim bln27RateValid As Boolean = False
        If dsSection IsNot Nothing Then
            If dsSection.Tables.Count > 0 Then
                If dsSection.Tables("SectionDetail") IsNot Nothing Then
                    If dsSection.Tables("SectionDetail").Rows.Count > 0 Then
                        If dd.Fyear > 2025 Then
                            ' Matches the old TaxSection code and both new-act columns, so a party
                            ' entered under either numbering finds the same SectionDetail row;
                            ' only the first match is used.
                            Dim ddrs As DataRow() = dsSection.Tables("SectionDetail").Select("TaxSection='" & dd.Section & "' OR SectionNewITAct='" & dd.Section & "' OR CodeNewITAct='" & dd.Section & "'")
                            ' Taken before ddrs is cleared below, so the final checks still know a
                            ' row matched.
                            Dim blnSectionFound As Boolean = ddrs.Length > 0
                            If dd.Fyear <> 2020 Then
                                If ddrs.Length > 0 Then
                                    ' The table rate is the default; the branches below replace it
                                    ' for three section groups, each recognised by its old code,
                                    ' its new-act text or its new code.
                                    SectionTaxRate = ddrs(0)("TaxRate")

                                    ' Example: section 195 with Rate 30 and nature ROYALTY first
                                    ' gets 30, then the nature test replaces it with 50, so Rate
                                    ' 30 fails the comparison below. The nature tests run after
                                    ' the Rate 30 test, so they take precedence.
                                    If dd.Section.Trim() = "195" Or dd.Section.Trim().ToUpper = "393(2) [Table: Sl. No.17]".ToUpper Or dd.Section.Trim() = "1057" Then
                                        If dd.Rate = 30 Then SectionTaxRate = 30

                                        ' The trimmed, upper-cased text must equal the whole
                                        ' phrase exactly, including the slash and the space after
                                        ' it.
                                        If dd.Nature_Of_Remittance.Trim().ToUpper() = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES" Then
                                            SectionTaxRate = 10
                                        ElseIf dd.Nature_Of_Remittance.Trim().ToUpper() = "LONG TERM CAPITAL GAINS" Then
                                            SectionTaxRate = 20
                                        ElseIf dd.Nature_Of_Remittance.Trim().ToUpper() = "ROYALTY" Then
                                            SectionTaxRate = 50
                                        End If
                                    ElseIf dd.Section.Trim() = "194LBC" Or dd.Section.Trim().ToUpper = "393(2) [Table: Sl. No.9]".ToUpper Or dd.Section.Trim() = "1049" Then
                                        ' Tests the fourth character of PAN, case-sensitively: an
                                        ' uppercase P or H gives 25, anything else gives 40.
                                        ' Example: with P in that position, Rate 25 passes and
                                        ' Rate 20 fails unless a later rule accepts it.
                                        If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                                            SectionTaxRate = 25
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    ElseIf dd.Section.Trim() = "194LBB" Or dd.Section.Trim().ToUpper = "393(2) [Table: Sl. No.8]".ToUpper Or dd.Section.Trim() = "1048" Then
                                        ' Same PAN test as the group above, with 30 in place of
                                        ' 25.
                                        If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                                            SectionTaxRate = 30
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    End If
                                    ddrs = Nothing
                                End If
                            End If

                            ' The basic rule: the deducted rate must reach the section rate.
                            ' Example: SectionTaxRate 10 accepts Rate 10 or 12 and rejects Rate 5.
                            If blnSectionFound AndAlso SectionTaxRate <= dd.Rate Then bln27RateValid = True
                            ' For these three PAN values, Rate 20 is accepted whatever the section
                            ' rate. Example: section rate 50 with Rate 20 passes here although it
                            ' failed the rule above.
                            If blnSectionFound AndAlso (dd.PAN.ToUpper() = "PANNOTAVBL" OrElse dd.PAN.ToUpper() = "PANINVALID" OrElse dd.PAN.ToUpper() = "PANAPPLIED") Then
                                If dd.Rate = 20 OrElse dd.Rate >= SectionTaxRate Then bln27RateValid = True
                            End If
                            ' This holds even when no SectionDetail row matched the section.
                            If dd.Reason.ToUpper().Trim() = "B" AndAlso dd.Rate = 0 Then bln27RateValid = True ' TDS Rate of nil for various reasons
                            ' A DTAA flag of B accepts any positive rate, including one below the
                            ' section rate, and needs no matched section row.
                            If dd.TDS_as_per_IT_Act_and_DTAA.ToUpper().Trim() = "B" AndAlso dd.Rate > 0 Then bln27RateValid = True
                        Else
                            ' For Fyear up to 2025 only TaxSection is matched, so a new-act name
                            ' or code finds no row here.
                            Dim ddrs As DataRow() = dsSection.Tables("SectionDetail").Select("TaxSection='" & dd.Section & "'")

                            Dim drs As DataRow()
                            Dim blnRateFound As Boolean = False
                            ' Fyear 2020 picks the SectionRate row whose FromDate to ToDate range
                            ' contains PaymentDate. PaymentDate is placed into the filter
                            ' unquoted, exactly as its text reads.
                            If dd.Fyear = 2020 AndAlso dsSection.Tables("SectionRate") IsNot Nothing Then
                                drs = dsSection.Tables("SectionRate").Select("TaxSection='" & dd.Section & "' and FromDate<=" & dd.PaymentDate & " and ToDate>=" & dd.PaymentDate)
                            End If

                            ' In this branch only the old codes 195, 194LBC and 194LBB get special
                            ' rates, with the same values as the branch above.
                            If dd.Fyear <> 2020 Then
                                If ddrs.Length > 0 Then
                                    SectionTaxRate = ddrs(0)("TaxRate")

                                    If dd.Section.Trim() = "195" Then
                                        If dd.Rate = 30 Then SectionTaxRate = 30

                                        If dd.Nature_Of_Remittance.Trim().ToUpper() = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES" Then
                                            SectionTaxRate = 10
                                        ElseIf dd.Nature_Of_Remittance.Trim().ToUpper() = "LONG TERM CAPITAL GAINS" Then
                                            SectionTaxRate = 20
                                        ElseIf dd.Nature_Of_Remittance.Trim().ToUpper() = "ROYALTY" Then
                                            SectionTaxRate = 50
                                        End If
                                    ElseIf dd.Section.Trim() = "194LBC" Then
                                        If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                                            SectionTaxRate = 25
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    ElseIf dd.Section.Trim() = "194LBB" Then
                                        If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                                            SectionTaxRate = 30
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    End If
                                    ddrs = Nothing
                                    ' Only a matched row sets this flag. Without it the two rate
                                    ' comparisons below are skipped, so a stale SectionTaxRate is
                                    ' never consulted.
                                    blnRateFound = True
                                End If
                            End If

                            ' Applies the same special rates to the date-matched rate. If
                            ' SectionRate is absent or no range covers PaymentDate, blnRateFound
                            ' stays False.
                            If dd.Fyear = 2020 Then
                                If drs IsNot Nothing AndAlso drs.Length > 0 Then
                                    SectionTaxRate = drs(0)("TaxRate")

                                    If dd.Section.Trim() = "195" Then
                                        If dd.Rate = 30 Then SectionTaxRate = 30

                                        If dd.Nature_Of_Remittance.Trim().ToUpper() = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES" Then
                                            SectionTaxRate = 10
                                        ElseIf dd.Nature_Of_Remittance.Trim().ToUpper() = "LONG TERM CAPITAL GAINS" Then
                                            SectionTaxRate = 20
                                        ElseIf dd.Nature_Of_Remittance.Trim().ToUpper() = "ROYALTY" Then
                                            SectionTaxRate = 50
                                        End If
                                    ElseIf dd.Section.Trim() = "194LBC" Then
                                        If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                                            SectionTaxRate = 25
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    ElseIf dd.Section.Trim() = "194LBB" Then
                                        If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                                            SectionTaxRate = 30
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    End If
                                    drs = Nothing
                                    blnRateFound = True
                                End If
                            End If


                            ' The same four acceptance rules as the later-year branch, but gated
                            ' on blnRateFound instead of on a SectionDetail match.
                            If blnRateFound AndAlso SectionTaxRate <= dd.Rate Then bln27RateValid = True
                            If blnRateFound AndAlso (dd.PAN.ToUpper() = "PANNOTAVBL" OrElse dd.PAN.ToUpper() = "PANINVALID" OrElse dd.PAN.ToUpper() = "PANAPPLIED") Then
                                If dd.Rate = 20 OrElse dd.Rate >= SectionTaxRate Then bln27RateValid = True
                            End If
                            If dd.Reason.ToUpper().Trim() = "B" AndAlso dd.Rate = 0 Then bln27RateValid = True ' TDS Rate of nil for various reasons
                            If dd.TDS_as_per_IT_Act_and_DTAA.ToUpper().Trim() = "B" AndAlso dd.Rate > 0 Then bln27RateValid = True
                        End If
                    End If
                End If
            End If
        End If

        Return bln27RateValid
    End Function

    ''' <summary>
    ''' Works like IsSectionRate27Valid but reads the fields from a DataRow through late binding. From
    ''' Fyear 2026 the section is also matched on SectionNewITAct and CodeNewITAct, and the special
    ''' cases take those names too. There is no DTAA allowance. DBNull fields, a short PAN or a bad
    ''' filter end in the Catch, so the row is reported invalid instead of raising.
    ''' </summary>
    Public Function IsSectionRate27Valid_New(ByVal dr As DataRow) As Boolean
        Dim bln27RateValid As Boolean = False

        ' Any exception is logged and ends the checks; the result is whatever bln27RateValid held
        ' at that moment.
        Try
            If dsSection IsNot Nothing Then
                If dsSection.Tables.Count > 0 Then
                    If dsSection.Tables("SectionDetail") IsNot Nothing Then
                        If dsSection.Tables("SectionDetail").Rows.Count > 0 Then
                            ' The If adds the two new-act columns to the filter only when Fyear is
                            ' above 2025, so one Select serves every year. Example: Fyear 2026
                            ' with Section 1057 builds TaxSection='1057' OR SectionNewITAct='1057'
                            ' OR CodeNewITAct='1057'.
                            Dim ddrs As DataRow() = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "'" & If(dr("Fyear") > 2025, " OR SectionNewITAct='" & dr("Section") & "' OR CodeNewITAct='" & dr("Section") & "'", ""))
                            Dim drs As DataRow()
                            Dim blnRateFound As Boolean = False
                            ' Prepares the 2020 date-range lookup; its result is used only in the
                            ' Fyear 2020 block further down.
                            If dr("Fyear") = 2020 AndAlso dsSection.Tables("SectionRate") IsNot Nothing Then
                                drs = dsSection.Tables("SectionRate").Select("TaxSection='" & dr("Section") & "' and FromDate<=" & dr("PaymentDate") & " and ToDate>=" & dr("PaymentDate"))
                            End If

                            ' Unlike the object version, Fyear 2026 and later pass through here
                            ' and each special case accepts the new-act names. Earlier years reach
                            ' these wider tests only through a TaxSection match.
                            If dr("Fyear") <> 2020 Then
                                If ddrs.Length > 0 Then
                                    SectionTaxRate = ddrs(0)("TaxRate")

                                    If dr("Section").Trim() = "195" Or dr("Section").Trim().ToUpper = "393(2) [Table: Sl. No.17]".ToUpper Or dr("Section").Trim() = "1057" Then
                                        If dr("Rate") = 30 Then SectionTaxRate = 30

                                        If dr("Nature_Of_Remittance").Trim().ToUpper() = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES" Then
                                            SectionTaxRate = 10
                                        ElseIf dr("Nature_Of_Remittance").Trim().ToUpper() = "LONG TERM CAPITAL GAINS" Then
                                            SectionTaxRate = 20
                                        ElseIf dr("Nature_Of_Remittance").Trim().ToUpper() = "ROYALTY" Then
                                            SectionTaxRate = 50
                                        End If
                                    ElseIf dr("Section").Trim() = "194LBC" Or dr("Section").Trim().ToUpper = "393(2) [Table: Sl. No.9]".ToUpper Or dr("Section").Trim() = "1049" Then
                                        ' Substring is case-sensitive, so only an uppercase P or H
                                        ' gives the lower rate; a PAN under four characters throws
                                        ' into the Catch.
                                        If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                                            SectionTaxRate = 25
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    ElseIf dr("Section").Trim() = "194LBB" Or dr("Section").Trim().ToUpper = "393(2) [Table: Sl. No.8]".ToUpper Or dr("Section").Trim() = "1048" Then
                                        If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                                            SectionTaxRate = 30
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    End If
                                    ddrs = Nothing
                                    blnRateFound = True
                                End If
                            End If

                            ' The 2020 path recognises only the old section codes for its special
                            ' rates.
                            If dr("Fyear") = 2020 Then
                                If drs IsNot Nothing AndAlso drs.Length > 0 Then
                                    SectionTaxRate = drs(0)("TaxRate")

                                    If dr("Section").Trim() = "195" Then
                                        If dr("Rate") = 30 Then SectionTaxRate = 30

                                        If dr("Nature_Of_Remittance").Trim().ToUpper() = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES" Then
                                            SectionTaxRate = 10
                                        ElseIf dr("Nature_Of_Remittance").Trim().ToUpper() = "LONG TERM CAPITAL GAINS" Then
                                            SectionTaxRate = 20
                                        ElseIf dr("Nature_Of_Remittance").Trim().ToUpper() = "ROYALTY" Then
                                            SectionTaxRate = 50
                                        End If
                                    ElseIf dr("Section").Trim() = "194LBC" Then
                                        If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                                            SectionTaxRate = 25
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    ElseIf dr("Section").Trim() = "194LBB" Then
                                        If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                                            SectionTaxRate = 30
                                        Else
                                            SectionTaxRate = 40
                                        End If
                                    End If
                                    drs = Nothing
                                    blnRateFound = True
                                End If
                            End If

                            ' Any True set below only adds acceptance and never overturns this
                            ' check. With no rate found for this row, only reason B can pass it.
                            If blnRateFound AndAlso SectionTaxRate <= dr("Rate") Then bln27RateValid = True
                            ' Example: PAN PANAPPLIED with section rate 30 accepts Rate 20 and
                            ' rejects Rate 25.
                            If blnRateFound AndAlso (dr("PAN").ToUpper() = "PANNOTAVBL" OrElse dr("PAN").ToUpper() = "PANINVALID" OrElse dr("PAN").ToUpper() = "PANAPPLIED") Then
                                If dr("Rate") = 20 OrElse dr("Rate") >= SectionTaxRate Then bln27RateValid = True
                            End If
                            ' Reason is upper-cased and trimmed before comparison, so a lowercase
                            ' b with spaces also counts.
                            If dr("Reason").ToUpper().Trim() = "B" AndAlso dr("Rate") = 0 Then bln27RateValid = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Only the message is logged, with the class and method names. If a check had already
            ' set True before a later field threw, for example a DBNull PAN at the check above,
            ' True is returned.
            CreateLog(ex.Message.ToString, "DALC_mstParty", "IsSectionRate27Valid_New")
        End Try

        ' False whenever dsSection or its SectionDetail table is missing or empty, since no check
        ' runs then.
        Return bln27RateValid
    End Function
#End Region

End Class
