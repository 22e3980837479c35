' Decides whether the deduction rate on a row is high enough for its tax section, payment date and
' financial year. Every path except the zero-rate reason check needs dsSection to hold a
' SectionDetail table with rows. The expected rate starts from the first TaxRate found in
' dsSection and is then replaced by fixed rates. Those rates depend on the section code, its Y
' flag, the fourth PAN character and the yyyymmdd PaymentDate. Fyear 2020 takes its base from
' SectionRate and cuts several rates for payments after 20200513; every other year takes its base
' from SectionDetail. The final expected rate stays in the class member SectionTaxRate after the
' call.
Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Returns True when the expected rate is at or below dr("Rate"), or when a placeholder PAN
    ''' meets the looser rule. A zero rate with an accepted reason code also returns True. The row
    ''' must carry Section, Sec194C/I/J, Fyear, PaymentDate, PAN, Rate and Reason.
    ''' </summary>
    Public Function IsSectionRateValid_New(ByRef dr As DataRow) As Boolean
        Dim rtrn As Boolean = False
        Dim drftr() As DataRow
        Dim drftr1() As DataRow
        If dsSection IsNot Nothing Then
            If dsSection.Tables.Count > 0 Then
                If dsSection.Tables("SectionDetail") IsNot Nothing Then
                    If dsSection.Tables("SectionDetail").Rows.Count > 0 Then

                        ' For 194I and 194J the Y flag chooses which Description row supplies the
                        ' base rate; both rows share the same TaxSection.
                        If dr("Section") = "194I" Then
                            If dr("Sec194I") = "Y" Then
                                drftr = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "' and  Description='Rent on Machinery'")
                            Else
                                drftr = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "' and  Description='Rent on Land and Building'")
                            End If
                        ElseIf dr("Section") = "194J" Then
                            If dr("Sec194J") = "Y" Then
                                drftr = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "' and  Description='Fees for Technical Services(not being a Professional Service)/Business of operation of call centre'")
                            Else
                                drftr = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "' and  Description='Fees for Professional or Technical Services'")
                            End If
                        Else
                            ' Other sections match on TaxSection alone, and only the first match
                            ' is used later.
                            drftr = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "'")
                        End If
                        ' The dated SectionRate lookup runs only for Fyear 2020. It keeps rows
                        ' whose FromDate..ToDate range holds the numeric PaymentDate. For other
                        ' years drftr1 stays Nothing.
                        If dr("Fyear") = 2020 Then
                            If dsSection.Tables("SectionRate") IsNot Nothing Then
                                drftr1 = dsSection.Tables("SectionRate").Select("TaxSection='" & dr("Section") & "' and FromDate<=" & dr("PaymentDate") & " and ToDate>=" & dr("PaymentDate"))
                            End If
                        End If
                        ' Without a SectionDetail match, this path leaves rtrn False and
                        ' SectionTaxRate unchanged.
                        If dr("Fyear") <> 2020 Then
                            If drftr.Length > 0 Then
                                ' This base rate holds only for sections that none of the fixed
                                ' overrides below name.
                                SectionTaxRate = drftr(0)("TaxRate")
                                ' For 194C the flag alone sets the rate: Y gives 0, anything else
                                ' gives 1.
                                If dr("Section") = "194C" AndAlso dr("Sec194C") = "Y" Then
                                    SectionTaxRate = 0
                                ElseIf dr("Section") = "194C" AndAlso dr("Sec194C") <> "Y" Then
                                    SectionTaxRate = 1
                                End If
                                If dr("Section") = "194I" AndAlso dr("Sec194I") = "Y" Then
                                    SectionTaxRate = 2
                                ElseIf dr("Section") = "194I" AndAlso dr("Sec194I") <> "Y" Then
                                    SectionTaxRate = 10
                                End If
                                If dr("Section") = "194J" AndAlso dr("Sec194J") = "Y" Then
                                    SectionTaxRate = 2
                                ElseIf dr("Section") = "194J" AndAlso dr("Sec194J") <> "Y" Then
                                    SectionTaxRate = 10
                                End If
                                ' Trim lets padded section codes match. The PAN must have at least
                                ' four characters here, or Substring throws. A fourth character of
                                ' P or H takes the lower rate.
                                If dr("Section").Trim = "194LBC" Then
                                    If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                                        SectionTaxRate = 25
                                    Else
                                        SectionTaxRate = 30
                                    End If
                                End If
                                If dr("Section").Trim = "194D" Then
                                    If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                                        SectionTaxRate = 5
                                    Else
                                        SectionTaxRate = 10
                                    End If
                                End If
                                ' From payment date 20241001 onward these sections use 2, whatever
                                ' the table rate. For earlier dates they keep the table rate.
                                If (dr("Section").Trim = "194H" Or dr("Section").Trim = "194G" Or dr("Section").Trim = "194DA") AndAlso dr("PaymentDate") >= 20241001 Then
                                    SectionTaxRate = 2
                                End If
                                If dr("Section").Trim = "194O" AndAlso dr("PaymentDate") >= 20241001 Then
                                    SectionTaxRate = 0.1
                                End If
                                ' Example: Fyear 2021, section 194I, Sec194I "Y" gives an expected
                                ' rate of 2. A Rate of 2 or more passes, and a Rate of 1 fails.
                                If SectionTaxRate <= dr("Rate") Then
                                    rtrn = True
                                End If
                                ' These placeholder PANs also pass at a Rate of exactly 20, even
                                ' when 20 is below the expected rate.
                                If dr("PAN").ToUpper = "PANNOTAVBL" OrElse dr("PAN").ToUpper = "PANINVALID" OrElse dr("PAN").ToUpper = "PANAPPLIED" Then
                                    If dr("Rate") = 20 OrElse dr("Rate") >= SectionTaxRate Then
                                        rtrn = True
                                    End If
                                End If
                                drftr = Nothing
                            End If
                        End If
                        ' The Fyear 2020 path needs a dated SectionRate match; if there is none,
                        ' rtrn stays False here.
                        If dr("Fyear") = 2020 AndAlso Not drftr1 Is Nothing AndAlso drftr1.Length > 0 Then
                            SectionTaxRate = drftr1(0)("TaxRate")
                            If dr("Section") = "194C" AndAlso dr("Sec194C") = "Y" Then
                                SectionTaxRate = 0
                            ElseIf dr("Section") = "194C" AndAlso dr("Sec194C") <> "Y" Then
                                ' Example: a 194C row with Sec194C "N" and PaymentDate 20200601 is
                                ' past 20200513, so the expected rate is 0.75. A Rate of 1 passes.
                                ' The same row dated 20200501 expects 1.
                                If dr("PaymentDate") > 20200513 Then
                                    SectionTaxRate = 0.75
                                Else
                                    SectionTaxRate = 1
                                End If
                            End If
                            If dr("Section") = "194I" AndAlso dr("Sec194I") = "Y" Then
                                If dr("PaymentDate") > 20200513 Then
                                    SectionTaxRate = 1.5
                                Else
                                    SectionTaxRate = 2
                                End If
                            ElseIf dr("Section") = "194I" AndAlso dr("Sec194I") <> "Y" Then
                                If dr("PaymentDate") > 20200513 Then
                                    SectionTaxRate = 7.5
                                Else
                                    SectionTaxRate = 10
                                End If
                            End If
                            If dr("Section") = "194J" AndAlso dr("Sec194J") = "Y" Then
                                If dr("PaymentDate") > 20200513 Then
                                    SectionTaxRate = 1.5
                                Else
                                    SectionTaxRate = 2
                                End If
                            ElseIf dr("Section") = "194J" AndAlso dr("Sec194J") <> "Y" Then
                                If dr("PaymentDate") > 20200513 Then
                                    SectionTaxRate = 7.5
                                Else
                                    SectionTaxRate = 10
                                End If
                            End If
                            ' The same fourth-character split as the other years applies. Each
                            ' branch has a lower rate for payments after 20200513, e.g. 25 becomes
                            ' 18.75 and 30 becomes 22.5.
                            If dr("Section").Trim = "194LBC" Then
                                If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                                    If dr("PaymentDate") > 20200513 Then
                                        SectionTaxRate = 18.75
                                    Else
                                        SectionTaxRate = 25
                                    End If
                                Else
                                    If dr("PaymentDate") > 20200513 Then
                                        SectionTaxRate = 22.5
                                    Else
                                        SectionTaxRate = 30
                                    End If
                                End If
                            End If
                            If dr("Section").Trim = "194D" Then
                                If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                                    If dr("PaymentDate") > 20200513 Then
                                        SectionTaxRate = 3.75
                                    Else
                                        SectionTaxRate = 5
                                    End If
                                Else
                                    If dr("PaymentDate") > 20200513 Then
                                        SectionTaxRate = 7.5
                                    Else
                                        SectionTaxRate = 10
                                    End If
                                End If
                            End If
                            ' The check is the same as on the non-2020 path, now against the 2020
                            ' expected rate.
                            If SectionTaxRate <= dr("Rate") Then
                                rtrn = True
                            End If
                            If dr("PAN").ToUpper = "PANNOTAVBL" OrElse dr("PAN").ToUpper = "PANINVALID" OrElse dr("PAN").ToUpper = "PANAPPLIED" Then
                                If dr("Rate") = 20 OrElse dr("Rate") >= SectionTaxRate Then
                                    rtrn = True
                                End If
                            End If
                            drftr1 = Nothing
                        End If
                    End If
                End If
            End If
        End If

        ' This runs even when dsSection is empty or nothing matched. A zero rate with reason R, S,
        ' Y or B is always accepted, overriding any False set above. Reason must be present, since
        ' Trim is called on it directly.
        If dr("Rate") = 0 And (dr("Reason").Trim.ToUpper = "R" Or dr("Reason").Trim.ToUpper = "S" Or dr("Reason").Trim.ToUpper = "Y" Or dr("Reason").Trim.ToUpper = "B") Then rtrn = True

        Return rtrn
    End Function
End Class
