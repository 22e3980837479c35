' Decides whether the rate entered on one deduction row is acceptable for its tax section. It
' reads the shared dsSection dataset to find the master TaxRate for the row's section. It then
' overrides that rate with fixed values chosen by section code, flag columns, the PAN's fourth
' character and the payment date, and leaves the result in the shared SectionTaxRate field. The
' row passes when its Rate reaches that rate, when a placeholder PAN carries an accepted rate, or
' when a zero rate carries a listed reason code.
Imports System.Math


Partial Public Class DALC_mstParty
    Public Function IsSectionRateValid_New_2026(ByRef dr As DataRow) As Boolean
        Dim resultBool As Boolean = False

        ' Without a loaded SectionDetail table the whole rate lookup is skipped. SectionTaxRate
        ' then keeps whatever value it held before the call.
        If dsSection Is Nothing = False AndAlso dsSection.Tables.Count > 0 AndAlso dsSection.Tables("SectionDetail") Is Nothing = False AndAlso dsSection.Tables("SectionDetail").Rows.Count > 0 Then
            Dim drs As DataRow()
            If dr("Section") = "194I" Then
                If dr("Sec194I") = "Y" Then
                    ' For 194I and 194J the flag column picks between two master rows of the same
                    ' section, so each Description must match the master text exactly.
                    drs = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "' and  Description='Rent on Machinery'")
                Else
                    drs = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "' and  Description='Rent on Land and Building'")
                End If
            ElseIf dr("Section") = "194J" Then
                If dr("Sec194J") = "Y" Then
                    drs = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "' and  Description='Fees for Technical Services(not being a Professional Service)/Business of operation of call centre'")
                Else
                    drs = dsSection.Tables("SectionDetail").Select("TaxSection='" & dr("Section") & "' and  Description='Fees for Professional or Technical Services'")
                End If
            Else
                ' Any section other than 194I or 194J can match on any of its three code forms.
                ' Only the first match's TaxRate is used. 1024 and D(b) share the master row of
                ' 1023 and D(a), as in IsSectionValid; the rules below still read the row's own code.
                Dim SectionCode As String = dr("Section").ToString.Trim
                If SectionCode = "1024" Then SectionCode = "1023"
                If SectionCode.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper Then SectionCode = "393(1) [Table Sl. No. 6 (i).D(a)]"
                drs = dsSection.Tables("SectionDetail").Select("TaxSection='" & SectionCode & "' OR SectionNewITAct='" & SectionCode & "' OR CodeNewITAct='" & SectionCode & "'")
            End If
            ' PaymentDate is concatenated unquoted, so the date range compares it as a number such
            ' as 20200415.
            If dr("Fyear") = 2020 AndAlso dsSection.Tables("SectionRate") Is Nothing = False Then
                Dim drsrates As DataRow()
                drsrates = dsSection.Tables("SectionRate").Select("TaxSection='" & dr("Section") & "' and FromDate<=" & dr("PaymentDate") & " and ToDate>=" & dr("PaymentDate"))
            End If
            ' When this block is skipped no statutory rate is found, and only the zero-rate reason
            ' rule at the end can return True.
            If dr("Fyear") <> 2020 AndAlso drs.Length > 0 Then
                SectionTaxRate = drs(0)("TaxRate")
                ' The 194C group covers the same section in its three code forms. A Sec194C of "Y"
                ' forces rate 0; otherwise the rate is 1, raised to 2 unless the PAN's fourth
                ' character is P or H. A PAN shorter than four characters throws here.
                If (dr("Section") = "194C" OrElse dr("Section").ToString.Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(a)]".ToUpper OrElse dr("Section").ToString.Trim.ToUpper = "1023" OrElse dr("Section").ToString.Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper OrElse dr("Section").ToString.Trim.ToUpper = "1024") AndAlso dr("Sec194C") = "Y" Then
                    SectionTaxRate = 0
                ElseIf (dr("Section") = "194C" OrElse dr("Section").ToString.Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(a)]".ToUpper OrElse dr("Section").ToString.Trim.ToUpper = "1023" OrElse dr("Section").ToString.Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper OrElse dr("Section").ToString.Trim.ToUpper = "1024") AndAlso dr("Sec194C") <> "Y" Then
                    SectionTaxRate = 1
                    If dr("PAN").ToString.Trim.Substring(3, 1) <> "P" AndAlso dr("PAN").ToString.Trim.Substring(3, 1) <> "H" Then
                        SectionTaxRate = 2
                    End If
                End If
                'for 194I A/B acts
                If (dr("Section") = "194I" AndAlso dr("Sec194I") = "Y" OrElse dr("Section") = "393(1) [Table Sl. No. 2 (ii).D(a)]" OrElse dr("Section") = "1008") Then   ''A means Rent on Machinery,Plant equipment and other Property
                    SectionTaxRate = 2   '  RentOnMachineryAct Percentage 
                ElseIf (dr("Section") = "194I" AndAlso dr("Sec194I") <> "Y" OrElse dr("Section") = "393(1) [Table Sl. No. 2 (ii).D(b)]" OrElse dr("Section") = "1009") Then  ''B means Rent on Land,Buidling,office
                    SectionTaxRate = 10   ' RentOnLandBuilding
                End If
                'for194J (b),(ba)
                If (dr("Section") = "194J" AndAlso dr("Sec194J") = "Y" OrElse dr("Section") = "393(1) [Table Sl. No. 6 (iii).D(a)]" OrElse dr("Section") = "1026") Then
                    SectionTaxRate = 2   ' FeesForTechnicalservices
                ElseIf (dr("Section") = "194J" AndAlso dr("Sec194J") <> "Y" OrElse dr("Section") = "393(1) [Table Sl. No. 6 (iii).D(b)]" OrElse (dr("Section") = "1027" Or dr("Section") = "1028")) Then
                    SectionTaxRate = 10.0  ''.31/3.32 FeesForProfessionalServices
                End If
                ' Example: a 194LBC row whose PAN has fourth character C gets 30, while P or H
                ' gives 25.
                If dr("Section").Trim = "194LBC" OrElse dr("Section").Trim = "393(2) [Table: Sl. No.9]" OrElse dr("Section").Trim = "1049" Then
                    If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                        SectionTaxRate = 25    ''from 01/04/2023
                    Else
                        SectionTaxRate = 30   ''from 01/04/2023
                    End If
                End If
                If dr("Section").Trim = "194D" OrElse dr("Section").Trim = "393(1) [Table Sl. No. 1 (i)]" OrElse dr("Section").Trim = "1005" Then   ''from 01/04/2023
                    If dr("PAN").Substring(3, 1) = "P" OrElse dr("PAN").Substring(3, 1) = "H" Then
                        SectionTaxRate = 5
                    Else
                        SectionTaxRate = 10
                    End If
                End If
                ' PaymentDate is compared as a yyyymmdd number. A 194H payment on 20240930 keeps
                ' the master TaxRate, while one on 20241001 gets 2.
                If (dr("Section").Trim = "194H" Or dr("Section").Trim = "194G" Or dr("Section").Trim = "194DA" Or dr("Section").Trim = "393(1) [Table Sl. No. 1 (ii)]" Or dr("Section").Trim = "393(3) [Table Sl. No. 4]" Or dr("Section").Trim = "393(1) [Table Sl. No. 8 (i)]" Or dr("Section").Trim = "1006" Or dr("Section").Trim = "1063" Or dr("Section").Trim = "1030") AndAlso dr("PaymentDate") >= 20241001 Then '' ref  changed rate 2 from 10 for the payment made from 01.10.2024 i.e. 20241001
                    SectionTaxRate = 2
                End If
                If (dr("Section").Trim = "194O" Or dr("Section").Trim = "393(1) [Table Sl. No. 8 (v)]" Or dr("Section").Trim = "1035") AndAlso dr("PaymentDate") >= 20241001 Then '' ref  changed rate 0.1 from 1 for the payment made from 01.10.2024 i.e. 20241001
                    SectionTaxRate = 0.1
                End If
                ' A Rate above the statutory rate is also accepted. Only a Rate below it fails
                ' here.
                If SectionTaxRate <= dr("Rate") Then
                    resultBool = True
                End If
                ' For placeholder PANs, Rate 20 is accepted even below the computed rate. Example:
                ' 194LBC with "PANNOTAVBL" has fourth character N, so the rate is 30, and Rate 20
                ' still returns True.
                If dr("PAN").ToUpper = "PANNOTAVBL" OrElse dr("PAN").ToUpper = "PANINVALID" OrElse dr("PAN").ToUpper = "PANAPPLIED" Then
                    If dr("Rate") = 20 OrElse dr("Rate") >= SectionTaxRate Then
                        resultBool = True
                    End If
                End If
                drs = Nothing
            End If
        End If
        ' This rule runs even when the rate lookup was skipped. And evaluates every Reason
        ' comparison, so Reason must hold a string for Trim to succeed.
        If dr("Rate") = 0 _
           And (dr("Reason").Trim.ToUpper = "R" Or dr("Reason").Trim.ToUpper = "S" Or dr("Reason").Trim.ToUpper = "Y" Or dr("Reason").Trim.ToUpper = "B") Then
            resultBool = True
        End If
        Return resultBool
    End Function

End Class
